''' <summary>
''' A Windows Forms control that paints a round compass: a colored ring with 36 ticks, N/E/S/W
''' letters and up to two kite-shaped needles. Every property setter stores its field and calls
''' Invalidate, so OnPaint always redraws everything from the fields. Angle setters wrap values into
''' [0, 360). Setting Value1 or Value2 to Single.MinValue hides that needle. The letters and needles
''' are rotated by NorthValue, so a needle appears at its own value plus NorthValue. OnPaint stores
''' each needle's on-screen outline in lArea1/lArea2, and the MouseMove handler tests those outlines
''' to show NeedleTip1 or NeedleTip2 in the centered lblTip. OnResize forces the control to stay
''' square.
''' </summary>
Public Class Compass

    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Ring thickness in pixels. It also sets where the tick ends and the letters are placed.
    ''' </summary>
    Private lRadius As Integer = 4 'Spessore anello
    Private lRingColor As Color = Color.Blue 'Colore anello
    Private lInBackColor As Color = Color.White 'Sfondo interno
    Private lLinesColor As Color = Color.Black 'Colore linee anello
    Private lNESWColor As Color = Color.Black 'Colore lettere NSEW
    Private lNESWFont As Font = New Font("Arial", 8) 'Font
    Private lNeedleThickness As Integer = 6 'Spessore ago
    Private lNeedleColor1 As Color = Color.Red 'Colore ago 1
    Private lNeedleColor2 As Color = Color.Green 'Colore ago 2
    Private lCenterColor As Color = Color.Yellow 'Colore pallino centrale
    ''' <summary>
    ''' Degrees, clockwise from the top after the north rotation. Single.MinValue is kept as is and
    ''' means the needle is not drawn.
    ''' </summary>
    Private lValue1 As Single = 0 'Valore puntamento ago 1
    Private lValue2 As Single = 0 'Valore puntamento ago 2
    ''' <summary>
    ''' Rotation applied to the letters and both needles. There is no hide sentinel for this value.
    ''' </summary>
    Private lNorthValue As Single = 0 'Valore puntamento nord
    ''' <summary>
    ''' An empty string means hovering over needle 1 shows no tip.
    ''' </summary>
    Private lNeedleTip1 As String = "" 'Descrizione valore 1
    Private lNeedleTip2 As String = "" 'Descrizione valore 2
    ''' <summary>
    ''' Outline of the last painted needle, in control coordinates, used for hit testing. It is
    ''' Nothing while the needle is hidden.
    ''' </summary>
    Private lArea1 As Drawing2D.GraphicsPath = Nothing 'Area FIgura ago 1
    Private lArea2 As Drawing2D.GraphicsPath = Nothing 'Area FIgura ago 2

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        'Stile del controllo
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
    End Sub

    <System.ComponentModel.Description("Lo spessore dell'anello")> _
    Public Property Radius() As Integer
        Get
            Return lRadius
        End Get
        Set(ByVal Value As Integer)
            ' Values below 1 are raised to 1, so the inner circle is always smaller than the outer
            ' one.
            If Value < 1 Then Value = 1
            lRadius = Value
            Me.Invalidate()
        End Set
    End Property

    <System.ComponentModel.Description("Lo spessore degli aghi")> _
    Public Property NeedleThickness() As Integer
        Get
            Return lNeedleThickness
        End Get
        Set(ByVal Value As Integer)
            lNeedleThickness = Value
            Me.Invalidate()
        End Set
    End Property

    <System.ComponentModel.Description("Il colore dell'ago 1")> _
    Public Property NeedleColor1() As Color
        Get
            Return lNeedleColor1
        End Get
        Set(ByVal Value As Color)
            lNeedleColor1 = Value
            Me.Invalidate()
        End Set
    End Property

    <System.ComponentModel.Description("Il colore del pallino centrale")> _
    Public Property CenterColor() As Color
        Get
            Return lCenterColor
        End Get
        Set(ByVal Value As Color)
            lCenterColor = Value
            Me.Invalidate()
        End Set
    End Property

    <System.ComponentModel.Description("Il colore dell'ago 2")> _
    Public Property NeedleColor2() As Color
        Get
            Return lNeedleColor2
        End Get
        Set(ByVal Value As Color)
            lNeedleColor2 = Value
            Me.Invalidate()
        End Set
    End Property

    <System.ComponentModel.Description("Il colore dell'anello")> _
    Public Property RingColor() As Color
        Get
            Return lRingColor
        End Get
        Set(ByVal Value As Color)
            lRingColor = Value
            Me.Invalidate()
        End Set
    End Property

    <System.ComponentModel.Description("Il colore dello sfondo interno")> _
    Public Property InBackColor() As Color
        Get
            Return lInBackColor
        End Get
        Set(ByVal Value As Color)
            lInBackColor = Value
            Me.Invalidate()
        End Set
    End Property

    <System.ComponentModel.Description("Il colore delle linee della corona")> _
    Public Property LinesColor() As Color
        Get
            Return lLinesColor
        End Get
        Set(ByVal Value As Color)
            lLinesColor = Value
            Me.Invalidate()
        End Set
    End Property

    <System.ComponentModel.Description("Il colore delle scritte NESW")> _
    Public Property NESWColor() As Color
        Get
            Return lNESWColor
        End Get
        Set(ByVal Value As Color)
            lNESWColor = Value
            Me.Invalidate()
        End Set
    End Property

    <System.ComponentModel.Description("Il font delle scritte NESW")> _
    Public Property NESWFont() As Font
        Get
            Return lNESWFont
        End Get
        Set(ByVal Value As Font)
            lNESWFont = Value
            Me.Invalidate()
        End Set
    End Property

    <System.ComponentModel.Description("Il valore corrente della bussola 1")> _
    Public Property Value1() As Single
        Get
            Return lValue1
        End Get
        Set(ByVal Value As Single)
            ' Wrapping repeats until the value lies in [0, 360): −30 becomes 330 and 725 becomes
            ' 5. The sentinel is skipped because adding 360 to Single.MinValue does not change it
            ' in single precision, so the loop would never end.
            If Not Value = Single.MinValue Then
                Do While Value >= 360
                    Value = Value - 360
                Loop
                Do While Value < 0
                    Value = Value + 360
                Loop
            End If
            lValue1 = Value
            Me.Invalidate()
        End Set
    End Property

    <System.ComponentModel.Description("Il valore corrente della bussola 2")> _
    Public Property Value2() As Single
        Get
            Return lValue2
        End Get
        Set(ByVal Value As Single)
            If Not Value = Single.MinValue Then
                Do While Value >= 360
                    Value = Value - 360
                Loop
                Do While Value < 0
                    Value = Value + 360
                Loop
            End If
            lValue2 = Value
            Me.Invalidate()
        End Set
    End Property

    <System.ComponentModel.Description("Il valore corrente del nord")> _
    Public Property NorthValue() As Single
        Get
            Return lNorthValue
        End Get
        Set(ByVal Value As Single)
            ' Same wrapping as the needle values, but applied to every input.
            Do While Value >= 360
                Value = Value - 360
            Loop
            Do While Value < 0
                Value = Value + 360
            Loop
            lNorthValue = Value
            Me.Invalidate()
        End Set
    End Property

    <System.ComponentModel.Description("La descrizione dell'ago 1")> _
    <System.ComponentModel.Localizable(True)> _
    Public Property NeedleTip1() As String
        Get
            Return lNeedleTip1
        End Get
        Set(ByVal Value As String)
            lNeedleTip1 = Value
            Me.Invalidate()
        End Set
    End Property

    <System.ComponentModel.Description("La descrizione dell'ago 2")> _
    <System.ComponentModel.Localizable(True)> _
    Public Property NeedleTip2() As String
        Get
            Return lNeedleTip2
        End Get
        Set(ByVal Value As String)
            lNeedleTip2 = Value
            Me.Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim lGraphics As Graphics = e.Graphics
        Dim lRect As Rectangle = Nothing
        Dim lPath As Drawing2D.GraphicsPath
        Dim lRing As Drawing2D.GraphicsPath
        Dim lInRect As Rectangle
        Dim lMatrix As Drawing2D.Matrix
        Dim lLineMatrix As Drawing2D.Matrix
        Dim lXNorthSouth As Integer
        Dim lXEastWest As Integer
        Dim lYNorthSouth As Integer
        Dim lYEastWest As Integer
        Dim lTickAngle As Integer
        Dim lfObj1 As Drawing2D.GraphicsPath
        Dim lrgrpCenter As PointF
        Dim lCenterRect As Rectangle

        Dim lint_X As Integer
        Dim lint_Y As Integer

        'Centro oggetto 
        lint_X = Me.Width / 2
        lint_Y = Me.Height / 2

        'Matrici di trasfomazione per ruotare le figure
        lMatrix = New Drawing2D.Matrix
        ' lMatrix rotates about the control center by the north angle. It is used later both to
        ' draw the letters and needles and to map the hit areas.
        lMatrix.RotateAt(lNorthValue, New PointF(lint_X, lint_Y))

        Try
            'Creo l'anello della bussola
            lRing = New Drawing2D.GraphicsPath
            lPath = New Drawing2D.GraphicsPath
            'Dimensione rettangolo che contiene l'anello
            lRect = New Rectangle(0, 0, Me.Width - 1, Me.Height - 1)
            ' Outer and inner ellipses go into one path. Under the default alternate fill mode,
            ' only the band between them is filled, which forms the ring.
            lRing.AddArc(lRect, 0, 360)
            'Creo un rettangolo interno
            lInRect = Rectangle.Inflate(lRect, -lRadius, -lRadius)
            lRing.AddArc(lInRect, 0, 360)
            'Path per lo sfondo interno
            lPath.AddArc(lInRect, 0, 360)
            lRing.CloseFigure()

            'Disegno l'anello
            lGraphics.DrawPath(New Pen(lRingColor, 0), lRing)
            lGraphics.FillPath(New SolidBrush(lRingColor), lRing)

            'Sfondo interno
            lGraphics.FillPath(New SolidBrush(lInBackColor), lPath)
            'disegno le linee
            Using lLinePen As New Pen(lLinesColor)
                ' 36 ticks, one every 10°. Each tick is drawn as the same vertical segment at the
                ' top, rotated about the center by its own matrix.
                For lTickAngle = 0 To 350 Step 10
                    lLineMatrix = New Drawing2D.Matrix
                    lLineMatrix.RotateAt(lTickAngle, New PointF(lint_X, lint_Y))
                    lGraphics.Transform = lLineMatrix
                    lLineMatrix.Dispose()
                    ' The segment runs from the top edge down to lRadius + 8, so it crosses the
                    ' ring and 8 pixels into the inner area.
                    lGraphics.DrawLine(lLinePen, lint_X, 0, lint_X, lRadius + 8)
                Next lTickAngle
            End Using

            ' The tick rotation is cleared and the north rotation installed. Everything drawn from
            ' here on, including the needles after the Try, turns with NorthValue.
            lGraphics.ResetTransform()
            'Resetta la trasformazione
            lGraphics.Transform = lMatrix
            'Imposta la trasformazione corrente alla bussola

            'Scrittura delle quattro lettere
            lXNorthSouth = Me.Width / 2 - 6 ' N
            lYNorthSouth = lRadius + 10     ' N
            lXEastWest = Me.Width - lRadius - 25   ' E
            lYEastWest = (Me.Height / 2) - 8   ' E
            lGraphics.DrawString("N", lNESWFont, New SolidBrush(NESWColor), lXNorthSouth, lYNorthSouth)
            lGraphics.DrawString("E", lNESWFont, New SolidBrush(NESWColor), lXEastWest, lYEastWest)
            lYNorthSouth = Me.Height - lRadius - 25 ' S
            lXEastWest = lRadius + 10                                    ' W
            lGraphics.DrawString("S", lNESWFont, New SolidBrush(NESWColor), lXNorthSouth, lYNorthSouth)
            lGraphics.DrawString("W", lNESWFont, New SolidBrush(NESWColor), lXEastWest, lYEastWest)
        Catch ex As Exception
        End Try

        ' The needle center comes from lRect, which is one pixel smaller than the control. Any
        ' exception in the ring, tick or letter drawing above is caught and discarded, so the
        ' needles and the center dot are still painted.
        lrgrpCenter.X = Convert.ToSingle(lRect.Width / 2)
        lrgrpCenter.Y = Convert.ToSingle(lRect.Height / 2)
        Dim tipa As New PointF
        ' The tip starts at the top center (y = 0) before rotation, so a value of 0 points to the
        ' top of the rotated compass.
        tipa.X = Convert.ToSingle(lRect.Width / 2)
        tipa.Y = 0

        'Disegno l'Ago 1
        lArea1 = Nothing
        ' Both areas are cleared first, so a hidden needle leaves no stale hover area from an
        ' earlier paint.
        lArea2 = Nothing
        If Not lValue1 = Single.MinValue Then
            Dim lMatrix1 As New Drawing2D.Matrix
            ' This rotation about the center is combined with the Graphics transform (lMatrix)
            ' when drawing, so the screen angle is lValue1 + NorthValue.
            lMatrix1.RotateAt(lValue1, lrgrpCenter)
            Dim lARR(3) As PointF
            ' Kite points: left shoulder, tip, right shoulder and a tail 3 × thickness below
            ' center. With a 99-pixel rect and thickness 6, the center 49.5 rounds to 50, giving
            ' (44,50), (49.5,0), (56,50), (50,68).
            lARR(0) = New Point(CInt(lrgrpCenter.X) - lNeedleThickness, CInt(lrgrpCenter.Y))
            lARR(1) = tipa
            lARR(2) = New Point(CInt(lrgrpCenter.X) + lNeedleThickness, CInt(lrgrpCenter.Y))
            lARR(3) = New Point(CInt(lrgrpCenter.X), CInt(lrgrpCenter.Y) + 3 * lNeedleThickness)
            'Aplica la trasformazione
            lMatrix1.TransformPoints(lARR)
            'Path per l'ago e per individuare il mousemove
            lArea1 = New Drawing2D.GraphicsPath
            lArea1.AddPolygon(lARR)
            lArea1.CloseFigure()
            lGraphics.DrawPath(New Pen(lNeedleColor1, 1), lArea1)
            lGraphics.FillPath(New SolidBrush(lNeedleColor1), lArea1)
        End If

        'Disegno l'Ago 2
        If Not lValue2 = Single.MinValue Then
            Dim lMatrix2 As New Drawing2D.Matrix
            lMatrix2.RotateAt(lValue2, lrgrpCenter)
            Dim lARR(3) As PointF
            lARR(0) = New Point(CInt(lrgrpCenter.X) - lNeedleThickness, CInt(lrgrpCenter.Y))
            lARR(1) = tipa
            lARR(2) = New Point(CInt(lrgrpCenter.X) + lNeedleThickness, CInt(lrgrpCenter.Y))
            lARR(3) = New Point(CInt(lrgrpCenter.X), CInt(lrgrpCenter.Y) + 3 * lNeedleThickness)
            'Aplica la trasformazione
            lMatrix2.TransformPoints(lARR)
            'Path per l'ago e per individuare il mousemove
            lArea2 = New Drawing2D.GraphicsPath
            lArea2.AddPolygon(lARR)
            lArea2.CloseFigure()
            lGraphics.DrawPath(New Pen(lNeedleColor2, 1), lArea2)
            lGraphics.FillPath(New SolidBrush(lNeedleColor2), lArea2)
        End If

        'Libero le risorse e resetto la trasformazione
        lGraphics.ResetTransform()

        'Trasformo le aree delle figure 
        If Not IsNothing(lArea1) Then lArea1.Transform(lMatrix)
        ' The points were rotated only by the needle angle, while drawing also applied lMatrix.
        ' Mapping both outlines through lMatrix puts them in control coordinates, so MouseMove can
        ' test e.X/e.Y directly.
        If Not IsNothing(lArea2) Then lArea2.Transform(lMatrix)

        'Creo il pallino centrale
        lfObj1 = New Drawing2D.GraphicsPath
        'Rettangolo ellisse centrale
        lCenterRect = New Rectangle((lint_X - CInt(lNeedleThickness / 2)), (lint_X - CInt(lNeedleThickness / 2)), lNeedleThickness, lNeedleThickness)
        ' Both corners use lint_X. This is correct only because OnResize keeps the width equal to
        ' the height, so the dot of diameter lNeedleThickness sits on the center.
        lfObj1.AddEllipse(lCenterRect)
        lfObj1.CloseFigure()
        lGraphics.DrawPath(New Pen(lCenterColor, 1), lfObj1)
        lGraphics.FillPath(New SolidBrush(lCenterColor), lfObj1)

    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        ' Setting Width raises another resize; on that pass the sides are already equal, so the
        ' call does not repeat.
        If Not Me.Width = Me.Height Then
            'Ogni resize viene forzato il controllo e l'area totale
            Me.Width = Me.Height
        End If
        Invalidate()
    End Sub

    ''' <summary>
    ''' Needle 1 is tested first. If the pointer is over both needles, needle 1's tip wins.
    ''' </summary>
    Private Sub Me_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        'Rileva il posizionamento del mouse con tooltip e timer

        Dim lX As Integer
        Dim lY As Integer

        ' A hit counts only when the needle is drawn and its tip text is not empty.
        If Not IsNothing(lArea1) AndAlso lArea1.IsVisible(e.X, e.Y) AndAlso Not lNeedleTip1 = "" Then
            'Metto la label al centro
            lblTip.Text = lNeedleTip1
            'Coordinate di centratura
            lX = (Me.Width - lblTip.Width) / 2 + 1
            lY = (Me.Height - lblTip.Height) / 2 + 1
            lblTip.Location = New Point(lX, lY)
            lblTip.Visible = True
            lblTip.Refresh()
        Else
            lblTip.Visible = False
            ' Reached only when needle 1 did not qualify. The label has just been hidden, so the
            ' test reduces to a hit on needle 2 with non-empty tip text.
            If Not IsNothing(lArea2) AndAlso lArea2.IsVisible(e.X, e.Y) AndAlso Not lNeedleTip2 = "" AndAlso lblTip.Visible = False Then
                lblTip.Text = lNeedleTip2
                'Coordinate di centratura
                lX = (Me.Width - lblTip.Width) / 2 + 1
                lY = (Me.Height - lblTip.Height) / 2 + 1
                lblTip.Location = New Point(lX, lY)
                lblTip.Visible = True
                lblTip.Refresh()
            Else
                lblTip.Visible = False
            End If
        End If

    End Sub

End Class
