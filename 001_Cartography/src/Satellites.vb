Imports System.Drawing
Imports System.Drawing.Drawing2D
Public Class Satellites
    Private Const cMargine As Integer = 16, cCircleSat As Integer = 8
    ''' <summary>Il tipo dei satelliti da visualizzare</summary>
    Structure SatellitesType
        ''' <summary>Il numero di canali</summary>
        Dim NumChannels As Integer
        ''' <summary>Il codice dei canali</summary>
        Dim PseudoRandomCode() As Integer
        ''' <summary>l'azimut</summary>
        Dim Azimuth() As Integer
        ''' <summary>l'elevazione</summary>
        Dim Elevation() As Integer
        ''' <summary>Lo SNR</summary>
        Dim SignalToNoiseRatio() As Integer
        ''' <summary>Se usati o meno</summary>
        Dim Used() As Boolean
    End Structure
    ''' <summary>
    ''' Every array must hold at least NumChannels entries; an index error ends the paint early and
    ''' the remaining dots are not drawn.
    ''' </summary>
    Private mSatellites As SatellitesType
    ''' <summary>
    ''' One hit area per channel, at the same index as the satellite arrays; rebuilt on every paint
    ''' and read by OnMouseMove.
    ''' </summary>
    Private mArea() As GraphicsPath
    ''' <summary>Il colore dell'anello</summary>
    ''' <value>Il colore dell'anello</value>
    ''' <returns>Il colore dell'anello</returns>
    Private _ringColor As Color = Color.LightSkyBlue
    Private fontNESW As New Font("Arial", 8), fontSat As New Font("Arial", 8)
    <System.ComponentModel.Description("I satelliti e le loro posizioni")> _
    Public Property n() As SatellitesType
        ''' <summary>Restituisce i satelliti</summary>
        ''' <returns>I satelliti</returns>
        Get
            Return mSatellites
        End Get
        ''' <summary>Carica i satelliti nel controllo</summary>
        ''' <param name="Value">Il tipo dei satelliti da caricare</param>
        Set(Value As SatellitesType)
            ' Assigning does not repaint; call Invalidate after loading new positions.
            mSatellites = Value
        End Set
    End Property
    <System.ComponentModel.Description("Il colore dell'anello")> _
    Public Property RingColor() As Color
        Get
            Return _ringColor
        End Get
        Set(ByVal value As Color)
            _ringColor = value
            ' Repaint so the new colour shows at once.
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' With double buffering and all painting done in WM_PAINT the redraw does not flicker;
    ''' ResizeRedraw repaints the whole control on resize.
    ''' </summary>
    Public Sub New()
        ' inizializzazione Windows Forms designer
        InitializeComponent()
        ' segue il codice di inizializzazione
        ' per ridurre il flickering
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True) 'disegno nel WmPaint
        Me.SetStyle(ControlStyles.UserPaint, True) 'gestione manuale dei paint
        Me.SetStyle(ControlStyles.DoubleBuffer, True) 'doublebuffer
        Me.SetStyle(ControlStyles.ResizeRedraw, True) 'resizeRedraw
    End Sub
    ''' <summary>
    ''' While the pointer is over the label the control's OnMouseMove is not raised, so the hand
    ''' cursor would otherwise stay.
    ''' </summary>
    Private Sub lblTip_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblTip.MouseMove
        'Ritorno alla freccia
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>Conversione da gradi sessadecimali a radianti</summary>
    ''' <param name="Degree">I gradi sessadecimale</param>
    ''' <returns>I gradi in radianti</returns>
    Private Function DegToRad(ByVal Degree As Double) As Double
        Return Degree * Math.PI / 180
    End Function
    ''' <summary>Disegna il controllo</summary>
    ''' <param name="e">gli argomenti necessari</param>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        With e.Graphics
            ' Width serves both axes because OnResize keeps the control square. With width 150:
            ' radius 75, NewRadius 59, outer ring spanning 16 to 134.
            Dim OperationsRadius As Integer = Me.Width / 2
            Dim NewRadius As Integer = OperationsRadius - cMargine
            Try
                'Disegno lo sfondo
                Dim gp As New Drawing2D.GraphicsPath
                Dim outerRec As New Rectangle(cMargine, cMargine, NewRadius * 2, NewRadius * 2)
                gp.AddArc(outerRec, 0, 360)
                gp.CloseFigure()
                Dim ringBrush As New SolidBrush(_ringColor)
                .FillPath(ringBrush, gp)
                ringBrush.Dispose()
                .DrawPath(Pens.Black, gp)
                gp.Dispose()
                'Disegno il cerchio interno
                Dim gpHead As New Drawing2D.GraphicsPath
                ' Half the outer radius, which under the cosine mapping is where a 60° elevation
                ' falls.
                Dim headRec As New Rectangle(cMargine + NewRadius / 2, cMargine + NewRadius / 2, NewRadius, NewRadius)
                gpHead.AddArc(headRec, 0, 360)
                gpHead.CloseFigure()
                .DrawPath(Pens.Black, gpHead)
                gpHead.Dispose()
                'Disegno le 8 righe: una linea ogni 45°
                For ang As Integer = 0 To 350 Step 45
                    Dim mtx As New Matrix
                    mtx.RotateAt(ang, New PointF(OperationsRadius, OperationsRadius))
                    .Transform = mtx
                    .DrawLine(Pens.Black, OperationsRadius, cMargine, OperationsRadius, OperationsRadius)
                    mtx.Dispose()
                Next
                ' Without the reset, the letters and satellites would be drawn under the last 315°
                ' rotation.
                .ResetTransform()
                'Coordinate fittizie per le scritte
                Dim xN As Integer = Me.Width / 2 - 5
                Dim yN As Integer = 1
                Dim xE As Integer = Me.Width - 14
                Dim yE As Integer = Me.Height / 2 - 5
                Dim xS As Integer = xN
                Dim yS As Integer = Me.Height - 14
                Dim xW As Integer = yN
                Dim yW As Integer = yE
                'Caratteri
                .DrawString("N", fontNESW, Brushes.Black, xN, yN)
                .DrawString("E", fontNESW, Brushes.Black, xE, yE)
                .DrawString("S", fontNESW, Brushes.Black, xS, yS)
                .DrawString("W", fontNESW, Brushes.Black, xW, yW)
                'Creazione array grafica
                If mArea IsNot Nothing Then
                    For Each oldArea As GraphicsPath In mArea
                        If oldArea IsNot Nothing Then oldArea.Dispose()
                    Next
                End If
                Erase mArea
                If IsNothing(mSatellites) OrElse mSatellites.NumChannels <= 0 Then Exit Try
                ReDim mArea(0 To mSatellites.NumChannels - 1)
                For i As Integer = 0 To mSatellites.NumChannels - 1
                    ' A zero code marks an empty channel: it is not drawn and its mArea slot stays
                    ' Nothing, which OnMouseMove skips.
                    If mSatellites.PseudoRandomCode(i) = 0 Then Continue For
                    ' Distance from the centre shrinks with elevation: 0° lands on the outer ring
                    ' and 90° on the centre. With NewRadius 59 and elevation 45°, 59 × cos 45° ≈
                    ' 41.7, stored as 42.
                    Dim RadElevation As Integer = NewRadius * Math.Cos(DegToRad(mSatellites.Elevation(i)))
                    ' Azimuth runs clockwise from north, so sine gives the east offset and cosine
                    ' the north offset; 90° gives xDiff = RadElevation and yDiff = 0, due east.
                    Dim xDiff As Integer = RadElevation * Math.Sin(DegToRad(mSatellites.Azimuth(i)))
                    Dim yDiff As Integer = RadElevation * Math.Cos(DegToRad(mSatellites.Azimuth(i)))
                    Dim px As Integer = OperationsRadius + xDiff
                    ' Subtracted because screen y grows downward while north is drawn at the top.
                    Dim py As Integer = OperationsRadius - yDiff

                    'Disegno il pallino pieno
                    Dim gpS As New Drawing2D.GraphicsPath
                    gpS.AddEllipse(px - cCircleSat, py - cCircleSat, cCircleSat * 2, cCircleSat * 2)
                    gpS.CloseFigure()
                    ' Unused satellites are grey whatever their SNR; used ones are red up to 10,
                    ' yellow from 11 to 20, green above 20.
                    If Not mSatellites.Used(i) Then .FillPath(Brushes.LightGray, gpS) Else _
                    If mSatellites.SignalToNoiseRatio(i) <= 10 Then .FillPath(Brushes.Red, gpS) Else _
                    If mSatellites.SignalToNoiseRatio(i) > 10 And mSatellites.SignalToNoiseRatio(i) <= 20 Then .FillPath(Brushes.Yellow, gpS) Else _
                    .FillPath(Brushes.LightGreen, gpS)
                    .DrawPath(Pens.Black, gpS)
                    gpS.Dispose()
                    'Disegno il nome del pallino
                    .DrawString(Format(mSatellites.PseudoRandomCode(i), "00"), fontSat, Brushes.Black, px - cCircleSat + 1, py - cCircleSat + 1)
                    ' The hit area is the square around the dot, so its corners also show the tip.
                    Dim gpArea As New GraphicsPath
                    gpArea.AddRectangle(New Rectangle(px - cCircleSat, py - cCircleSat, cCircleSat * 2, cCircleSat * 2))
                    mArea(i) = gpArea
                Next
            Catch ex As Exception
            End Try
        End With
    End Sub

    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
        ' The width always follows the height, keeping the plot round and centred.
        If Me.Width <> Me.Height Then Me.Width = Me.Height
        'ridisegno il controllo in seguito al ridimensionamento
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        'Se il mouse si trova sopra un pallino, questo è evidenziato
        'fino a quando non esce dall'area di selezione. La superficie
        'di selezione è rettangolare anche se il pallino è rotondo.
        Me.Cursor = Cursors.Default
        'Se non esiste la grafica, esco
        If IsNothing(mArea) Then lblTip.Visible = False : Exit Sub
        For i As Integer = 0 To UBound(mArea)
            'Se il pallino non esiste, continuo la ricerca
            If IsNothing(mArea(i)) Then lblTip.Visible = False : Continue For
            'Se trovo il punto dove si trova il mouse
            If mArea(i).IsVisible(e.X, e.Y) Then
                'Cambio cursore
                Me.Cursor = Cursors.Hand
                'Visualizzo la descrizione del satellite
                Dim msg As String = "Sat : " & mSatellites.PseudoRandomCode(i).ToString & vbCrLf & _
                "Azim: " & mSatellites.Azimuth(i).ToString & vbCrLf & _
                "Elev: " & mSatellites.Elevation(i).ToString & vbCrLf & _
                "SNR : " & mSatellites.SignalToNoiseRatio(i).ToString & vbCrLf & _
                "Used: " & IIf(mSatellites.Used(i), "Yes", "No").ToString

                If Not lblTip.Visible Then
                    'Posso scegliere di visualizzare l'Area corretta 
                    'Così il cursore non sta più sopra il pallino, e, 
                    'sarà visibile solo nell'area corretta

                    'trasferisco il messaggio al campo etichetta
                    lblTip.Text = msg
                    'Verifico se sfora a destra
                    Dim xTip As Integer = IIf(e.X + lblTip.Width > Me.Width, e.X - lblTip.Width + 1, e.X - 1)
                    'Verifico se sfora a sotto
                    Dim yTip As Integer = IIf(e.Y + lblTip.Height > Me.Height, e.Y - lblTip.Height + 1, e.Y - 1)
                    'Disegno la tip
                    lblTip.Location = New System.Drawing.Point(xTip, yTip)
                    'Setto la proprietà di visibilità
                    lblTip.Visible = True
                End If
                ' Leaving here ends the loop, so later channels that miss the pointer cannot
                ' hide the tip just shown.
                Exit Sub
            Else
                'Sono fuori dallo spazio ridisegnato. La tip
                'sarà visibile quando lo spazio si inizializza al successivo 
                'OnPaint
                lblTip.Visible = False
            End If
        Next
    End Sub

End Class
