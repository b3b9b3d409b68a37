Imports System.Drawing.Drawing2D
''' <summary>
''' Grafico di linee
''' </summary>
Partial Public Class LineGraph
    ''' <summary>
    ''' Titolo
    ''' </summary>
    Public Title As String = ""
    ''' <summary>
    ''' Font del titolo
    ''' </summary>
    Public TitleFont As Font = New Font("Arial", 10, FontStyle.Regular)
    ''' <summary>
    ''' Colore del titolo
    ''' </summary>
    Public TitleBrush As Brush = Brushes.Black
    ''' <summary>
    ''' Unità di punto sull'asse delle X
    ''' </summary>
    Public XScaleUnits As Integer = 1
    ''' <summary>
    ''' Unità di punto sull'asse delle Y
    ''' </summary>
    Public YScaleUnits As Integer = 1
    ''' <summary>
    ''' Minimo dell'asse delle X
    ''' </summary>
    Public XScaleMin As Long = 0
    ''' <summary>
    ''' Minimo dell'asse delle Y
    ''' </summary>
    Public YScaleMin As Long = 0
    ''' <summary>
    ''' Massimo dell'asse delle X
    ''' </summary>
    Public XScaleMax As Long = 3
    ''' <summary>
    ''' Massimo dell'asse delle Y
    ''' </summary>
    Public YScaleMax As Long = 3
    ''' <summary>
    ''' Margine a sinistra del controllo
    ''' </summary>
    Public MarginX As Integer = 0
    ''' <summary>
    ''' Margine in alto del controllo
    ''' </summary>
    Public MarginY As Integer = 0
    ''' <summary>
    ''' Visualizza il valore unità sull'asse delle X
    ''' </summary>
    Public XDisplayUnits As Boolean = False
    ''' <summary>
    ''' Visualizza il valore unità sull'asse delle Y
    ''' </summary>
    Public YDisplayUnits As Boolean = False
    ''' <summary>
    ''' Visualizza le linee guida
    ''' </summary>
    Public ShowGridLines As Boolean = True
    ''' <summary>
    ''' Visualizza il bordo
    ''' </summary>
    Public ShowBorder As Boolean = True

    Private mBufferedGraphicsContextImage As BufferedGraphicsContext
    Private mBufferedGraphicsImage As BufferedGraphics    ' Buffer di appoggio di Image
    Private mPoints() As PointF
    Private mPointsDescr() As String
    Private mAree() As GraphicsPath
    Private mInitializedGraph As Boolean = False
    Private mXPoints As Short   ' Numero di "punti" da disegnare sull'asse X
    Private mYPoints As Short   ' Numero di "punti" da disegnare sull'asse Y
    Private mXAxisScale As Decimal    ' Ampiezza dell'asse delle X
    Private mYAxisScale As Decimal    ' Ampiezza dell'asse delle Y

    ''' <summary>
    ''' Tipo di rappresentazione
    ''' </summary>
    Public Enum PlotType
        ''' <summary>
        ''' Rappresentazione lineare
        ''' </summary>
        LineGraph
        ''' <summary>
        ''' Rappresentazione curva
        ''' </summary>
        Curve
    End Enum

    ''' <summary>
    ''' Contiene coordinate e descrizione
    ''' </summary>
    Public Structure PointType
        ''' <summary>
        ''' Punto da visualizzare
        ''' </summary>
        Public point As PointF
        ''' <summary>
        ''' Descrizione
        ''' </summary>
        Public description As String
    End Structure

    Public Sub New()
        InitializeComponent()
        ' Must run after InitializeComponent, because lblTip has to exist before it is added to
        ' Controls.
        InitializeMyComponent()
    End Sub

    Public Sub InitializeMyComponent()
        ' Painting happens only in the Paint handler, with no separate background erase.
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint, True)
        'Notice that OptimizeDoubleBuffer ControlStyle has to be set when the DoubleBuffered property is set to True.
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        ' per avere sfondo trasparente
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        UpdateStyles()

        ' Get the BufferedGraphicsContext instance for the current application domain
        mBufferedGraphicsContextImage = BufferedGraphicsManager.Current

        ' Add a Label Control to the current control
        Controls.Add(lblTip)

    End Sub

    Private Sub LineGraph_Disposed(sender As System.Object, e As System.EventArgs) Handles Me.Disposed
        If mBufferedGraphicsImage IsNot Nothing Then
            mBufferedGraphicsImage.Dispose()
            mBufferedGraphicsImage = Nothing
        End If

        GC.Collect()
    End Sub

    ''' <summary>
    ''' Inizializza e disegna il grafico
    ''' </summary>
    <ComponentModel.Description("Inizializza il grafico")>
    Public Function InitializeGraphSheet(ByVal GridColor As Color, ByVal UnitFont As Font, ByVal UnitSBrush As SolidBrush) As Boolean
        Try
            ' The buffer is rebuilt at the current Width and Height and cleared, so earlier series
            ' are erased and a resize needs another call here.
            CreateBufferedGraphicsImage()

            ' Drops the old tooltip areas so points from an earlier drawing no longer match until
            ' DrawGraph runs again.
            mAree = Nothing

            ' Count of grid steps, e.g. (3 - 0) / 1 = 3 with the defaults. A zero unit makes this
            ' conversion throw, so the method returns False.
            mXPoints = CShort((XScaleMax - XScaleMin) / XScaleUnits)   ' Numero di punti massimo sull'asse X
            mYPoints = CShort((YScaleMax - YScaleMin) / YScaleUnits)  ' Numero di punti massimo sull'asse Y

            ' Ampiezza delle X 350 punti (controllo meno i margini)/ 10 (unità)-> ampiezza dell'asse delle X
            mXAxisScale = (Width - MarginX) / mXPoints
            ' Pixels per Y step, e.g. 144 / 3 = 48 with the default size. Equal min and max give a
            ' zero count, which also fails and returns False.
            mYAxisScale = (Height - MarginY) / mYPoints

            'draw grid lines
            If ShowBorder Then BorderStyle = BorderStyle.FixedSingle
            ' The title is drawn before the grid, so grid lines paint over it.
            If Title <> "" Then mBufferedGraphicsImage.Graphics.DrawString(Title, TitleFont, TitleBrush, MarginX, MarginY)


            If ShowGridLines Then
                Dim i, j As Integer ' indici
                Dim x, y As Single
                Using gridPen As New Pen(GridColor)

                ' Disegna linee veticali su asse X
                For i = 1 To mXPoints
                    ' i starts at 1, so no line is drawn at the minimum. Each line runs from the
                    ' bottom margin up to the top edge.
                    mBufferedGraphicsImage.Graphics.DrawLine(gridPen, ((i * mXAxisScale) + MarginX), Me.Height - MarginY, ((i * mXAxisScale) + MarginX), 0)
                    x = ((i * mXAxisScale) + MarginX)
                    ' Unit labels sit 20 pixels above the bottom margin.
                    y = Height - MarginY - 20
                    If XDisplayUnits Then mBufferedGraphicsImage.Graphics.DrawString(CType(XScaleMin + i * XScaleUnits, String), UnitFont, UnitSBrush, x, y)
                Next

                ' Disegna linee orizzontali su asse Y
                For j = 1 To mYPoints
                    mBufferedGraphicsImage.Graphics.DrawLine(gridPen, 0 + MarginX, j * mYAxisScale, Width, j * mYAxisScale)
                    x = 0 + MarginX + 2
                    y = (j * mYAxisScale)
                    If YDisplayUnits Then mBufferedGraphicsImage.Graphics.DrawString(CType(YScaleMax - (j * YScaleUnits), String), UnitFont, UnitSBrush, x, y)
                Next
                End Using
            End If
            ' Attenzione, l'ultimo punto massimo è Ymax - Yscaleunits
        Catch ex As Exception
            mInitializedGraph = False
            Return mInitializedGraph
        End Try

        ' Set only after the whole grid is drawn. DrawGraph and the image exports check this flag.
        mInitializedGraph = True
        Return mInitializedGraph
    End Function

    ''' <summary>
    ''' Disegna il grafico per punti
    ''' </summary>
    <ComponentModel.Description("Disegna il grafico")>
    Public Function DrawGraph(ByVal Points() As PointType, ByVal PlotType As PlotType,
                              ByVal LineColor As Color, Optional ByVal bMarkPoints As Boolean = True, Optional ByVal pointSize As Single = 6) As Boolean
        Dim Description() As String
        Dim i As Integer
        Dim X As Single
        Dim Y As Single
        Dim gp As GraphicsPath

        Try
            ' Thrown inside the Try, so the caller gets False rather than an exception. A Nothing
            ' Points array also ends up here.
            If Not mInitializedGraph Then Throw New Exception(My.Resources.Messages.GrapNotIni)

            Dim iNumPoint As Integer = Points.Length
            ReDim mPoints(iNumPoint - 1)
            ReDim mPointsDescr(iNumPoint - 1)
            ReDim Description(iNumPoint)

            For i = 0 To iNumPoint - 1

                ' Maps a value to pixels. With the defaults, X = 2 gives (2 - 0) / 1 * 58.67 + 0 =
                ' 117.3.
                mPoints(i).X = (Points(i).point.X - XScaleMin) / (XScaleUnits) * mXAxisScale + MarginX

                ' Y is measured down from YScaleMax because screen Y grows downward. With the
                ' defaults, Y = 2 gives (3 - 2) / 1 * 48 = 48.
                mPoints(i).Y = (YScaleMax - Points(i).point.Y) / (YScaleUnits) * mYAxisScale

                mPointsDescr(i) = Points(i).description
            Next i

            ' The buffer is not cleared, so repeated calls overlay several series. Only the last
            ' call's points keep tooltip areas.
            Using linePen As New Pen(LineColor), pointBrush As New SolidBrush(LineColor)
            If PlotType = PlotType.Curve Then
                mBufferedGraphicsImage.Graphics.DrawCurve(linePen, mPoints)
            Else
                mBufferedGraphicsImage.Graphics.DrawLines(linePen, mPoints)
            End If

            ' Disegna i cerchi dei punti
            ReDim mAree(iNumPoint - 1)
            For i = 0 To iNumPoint - 1
                X = mPoints(i).X
                Y = mPoints(i).Y
                ' Marks are centred on the point. Without marks the hit ellipse is not shifted, so
                ' its top-left corner sits on the point.
                If bMarkPoints Then
                    X -= pointSize / 2
                    Y -= pointSize / 2
                End If
                gp = New GraphicsPath
                gp.AddEllipse(X, Y, pointSize, pointSize)
                mAree(i) = gp
                If bMarkPoints Then mBufferedGraphicsImage.Graphics.FillEllipse(pointBrush, X, Y, pointSize, pointSize)
            Next i
            End Using

        Catch ex As Exception
            Return False
        End Try

        ' Requests a repaint so the Paint handler copies the updated buffer to the screen.
        Invalidate()
        Return True
    End Function

    ''' <summary>
    ''' Trasforma in bitmap
    ''' </summary>
    <ComponentModel.Description("Restituisce l'immagine")>
    Public Function GetImage(Optional ByVal imageFormat As Imaging.PixelFormat = Imaging.PixelFormat.Format32bppPArgb) As Bitmap
        ' Unlike DrawGraph, the exports raise an exception when the grid is not initialised.
        If Not mInitializedGraph Then Throw New Exception(My.Resources.Messages.GrapNotIni)

        Return GetBitmap(imageFormat)
    End Function

    ''' <summary>
    ''' Copia clipboard grafico
    ''' </summary>
    <ComponentModel.Description("Copia l'immagine nella clipboard")>
    Public Sub ClipboardImage(Optional ByVal imageFormat As Imaging.PixelFormat = Imaging.PixelFormat.Format32bppPArgb)
        If Not mInitializedGraph Then Throw New Exception(My.Resources.Messages.GrapNotIni)

        My.Computer.Clipboard.SetImage(GetBitmap(imageFormat))
    End Sub

    ''' <summary>
    ''' Salva su file
    ''' </summary>
    <ComponentModel.Description("Salva l'immagine su file")>
    Public Sub SaveImage(ByVal filename As String, Optional ByVal imageFormat As Imaging.PixelFormat = Imaging.PixelFormat.Format32bppPArgb)
        Dim sNewFormat As Imaging.ImageFormat

        If Not mInitializedGraph Then Throw New Exception(My.Resources.Messages.GrapNotIni)

        ' Extensions are compared in lower case. An unrecognised extension is saved as JPEG.
        If LCase(filename).EndsWith(".bmp") Then
            sNewFormat = Imaging.ImageFormat.Bmp
        ElseIf LCase(filename).EndsWith(".emf") Then
            sNewFormat = Imaging.ImageFormat.Emf
        ElseIf LCase(filename).EndsWith(".gif") Then
            sNewFormat = Imaging.ImageFormat.Gif
        ElseIf LCase(filename).EndsWith(".jpg") OrElse filename.EndsWith(".jpeg") Then
            sNewFormat = Imaging.ImageFormat.Jpeg
        ElseIf LCase(filename).EndsWith(".png") Then
            sNewFormat = Imaging.ImageFormat.Png
        ElseIf LCase(filename).EndsWith(".tif") OrElse LCase(filename).EndsWith(".tiff") Then
            sNewFormat = Imaging.ImageFormat.Tiff
        ElseIf LCase(filename).EndsWith(".wmf") Then
            sNewFormat = Imaging.ImageFormat.Wmf
        Else
            sNewFormat = Imaging.ImageFormat.Jpeg
        End If
        Using bmp As Bitmap = GetBitmap(imageFormat)
            bmp.Save(filename, sNewFormat)
        End Using
    End Sub

    ''' <summary>
    ''' Disegna buffer grafica immagine
    ''' </summary>
    Private Sub CreateBufferedGraphicsImage()
        If IsNothing(mBufferedGraphicsContextImage) Then Exit Sub
        ' The shared context must be able to hold a buffer one pixel larger than the control in
        ' each direction.
        mBufferedGraphicsContextImage.MaximumBuffer = New Size(Width + 1, Height + 1)
        If Not mBufferedGraphicsImage Is Nothing Then
            mBufferedGraphicsImage.Dispose()
            mBufferedGraphicsImage = Nothing
        End If
        GC.Collect()

        ' The buffer needs a Graphics of the control, so the window handle must exist at this
        ' point.
        Using controlGraphics As Graphics = CreateGraphics()
            mBufferedGraphicsImage = mBufferedGraphicsContextImage.Allocate(controlGraphics, New Rectangle(0, 0, Width, Height))
        End Using
        mBufferedGraphicsImage.Graphics.Clear(BackColor)
    End Sub

    ''' <summary>
    ''' Repaint
    ''' </summary>
    Private Sub LineGraph_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint
        Try
            ' Overriding base control painting.
            If Not IsNothing(mBufferedGraphicsImage) Then mBufferedGraphicsImage.Render(e.Graphics)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Mostra il tooltip del grafico
    ''' </summary>
    Private Sub LineGraph_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Dim i As Integer
        Dim Desc As String
        Dim x, y As Integer

        Try

            If Not IsNothing(mAree) Then
                For i = 0 To UBound(mAree)
                    If Not IsNothing(mAree(i)) Then
                        If mAree(i).IsVisible(e.X, e.Y) Then
                            If Not mPointsDescr(i) = "" Then
                                Desc = mPointsDescr(i)
                                ' The label is placed only while hidden, so it stays where it
                                ' first appeared.
                                If Not lblTip.Visible Then
                                    lblTip.Text = Desc
                                    ' Flips the label left or up when it would overflow. With
                                    ' Width 176, a label width of 72 and e.X = 120: 192 > 176, so
                                    ' x = 120 - 72 + 1 = 49.
                                    x = IIf(e.X + lblTip.Width > Width, e.X - lblTip.Width + 1, e.X - 1)
                                    y = IIf(e.Y + lblTip.Height > Height, e.Y - lblTip.Height + 1, e.Y - 1)
                                    lblTip.Location = New Point(x, y)
                                    lblTip.Visible = True
                                End If

                                ' Stops the scan so later points do not hide the label just
                                ' shown.
                                Exit Try
                            Else
                                lblTip.Visible = False
                            End If
                        Else
                            lblTip.Visible = False
                        End If
                    Else
                        lblTip.Visible = False
                    End If
                Next i
            Else
                lblTip.Visible = False
            End If

        Catch ex As Exception

        End Try

    End Sub


    ' Crea nuovo bitmap con il contenuto del controllo
    Private Function GetBitmap(ByVal imageFormat As Imaging.PixelFormat) As Bitmap
        Dim vImage As Bitmap = Nothing
        Try
            vImage = New Bitmap(Width, Height, imageFormat)
            Using G As Graphics = Graphics.FromImage(vImage)
            Dim pea As New PaintEventArgs(G, New Rectangle(Point.Empty, vImage.Size))
            ' Raises Paint on a bitmap Graphics, so the image holds the buffer contents. The
            ' tooltip label is a child control and is not included.
            InvokePaint(Me, pea)
            End Using

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

        Return vImage

    End Function

End Class
