' A control class that shows one geographic position on six tabs: decimal degrees, degrees with
' decimal minutes, degrees-minutes-seconds, radians, UTM, and an easting/northing pair tied to
' DatumAlt and ProjectionAlt. The two radian text boxes act as the hub. When the user leaves a
' tab, ValidateFields checks that tab and can cancel the switch. PerformConversions then writes
' radians from that tab and rebuilds every other tab from them. mSelTab holds the tab whose boxes
' are the current source and is shared by the tab events and the context menu. The context menu
' copies and pastes a datum plus radian position through the clipboard in a custom format.
Imports Cartography.XsdMap
Imports Cartography.XsdDatums
Imports Cartography.Coordinates

Public Class Coordinate

    ''' <summary>
    ''' The values are compared with TabControl1.SelectedIndex, so their order must match the order
    ''' of the tab pages; Alt is last, so hiding or re-appending its page leaves indices 0 to 4
    ''' unchanged.
    ''' </summary>
    Public Enum TabCoordinate
        Deg
        DMM
        DMS
        Rad
        UTM
        Alt
    End Enum

    ''' <summary>
    ''' Index of the tab whose boxes are the source for the next validation and conversion; it
    ''' changes only in the Selecting handler, after conversion has run.
    ''' </summary>
    Dim mSelTab As Integer = TabCoordinate.Deg
    ''' <summary>
    ''' Backing field only; the OnlyRead setter is what pushes it onto the controls.
    ''' </summary>
    Dim mOnlyRead As Boolean = False
    ''' <summary>
    ''' Datum used for the Deg, DMM, DMS, Rad and UTM tabs, for UTM conversion and as the target
    ''' datum on Paste.
    ''' </summary>
    Dim mDatumRif As datumType
    ''' <summary>
    ''' Datum used only for the Alt tab's forward and inverse projection.
    ''' </summary>
    Dim mDatumAlt As datumType
    ''' <summary>
    ''' When this is Nothing or has no name, the Alt tab page is removed from TabControl1.
    ''' </summary>
    Dim mProjectionAlt As projType
    ''' <summary>
    ''' The rounding places below apply only the next time PerformConversions runs; values already
    ''' shown are not re-rounded. mDecimalAlt also rounds the UTM easting and northing, and
    ''' mDecimalRad also rounds the ±pi bounds in ValidateFields.
    ''' </summary>
    Dim mDecimalDeg As Integer = 6
    Dim mDecimalMin As Integer = 3
    Dim mDecimalSec As Integer = 1
    Dim mDecimalRad As Integer = 15
    Dim mDecimalAlt As Integer = 1

    Public Sub New()
        InitializeComponent()
        ' Must run after InitializeComponent, because it fills and sets combo boxes the designer
        ' code creates.
        InitializeMyComponent()
    End Sub

    Public Property TabSelected() As Integer
        Get
            ' Returns the live selected index, which can differ from mSelTab while a tab switch is
            ' in progress.
            Return Me.TabControl1.SelectedIndex
        End Get
        Set(ByVal value As Integer)
            Me.TabControl1.SelectedIndex = value
        End Set
    End Property

    Public Property OnlyRead() As Boolean
        Get
            Return mOnlyRead
        End Get
        Set(ByVal value As Boolean)
            ' Text boxes become read-only while combo boxes are disabled, because a combo box has
            ' no ReadOnly; tab switching, validation and conversion still run.
            mOnlyRead = value
            DegtxtLatitudeDeg.ReadOnly = mOnlyRead
            DegtxtLongitudeDeg.ReadOnly = mOnlyRead
            DegcboLongitudeEW.Enabled = Not mOnlyRead
            DegcboLatitudeNS.Enabled = Not mOnlyRead
            DMMtxtLatitudeDeg.ReadOnly = mOnlyRead
            DMMtxtLatitudeMin.ReadOnly = mOnlyRead
            DMMtxtLongitudeDeg.ReadOnly = mOnlyRead
            DMMtxtLongitudeMin.ReadOnly = mOnlyRead
            DMMcboLongitudeEW.Enabled = Not mOnlyRead
            DMMcboLatitudeNS.Enabled = Not mOnlyRead
            DMStxtLatitudeDeg.ReadOnly = mOnlyRead
            DMStxtLatitudeMin.ReadOnly = mOnlyRead
            DMStxtLatitudeSec.ReadOnly = mOnlyRead
            DMStxtLongitudeDeg.ReadOnly = mOnlyRead
            DMStxtLongitudeMin.ReadOnly = mOnlyRead
            DMStxtLongitudeSec.ReadOnly = mOnlyRead
            DMScboLongitudeEW.Enabled = Not mOnlyRead
            DMScboLatitudeNS.Enabled = Not mOnlyRead
            RadtxtLatitudeRad.ReadOnly = mOnlyRead
            RadtxtLongitudeRad.ReadOnly = mOnlyRead
            UTMtxtEasting.ReadOnly = mOnlyRead
            UTMtxtNorthing.ReadOnly = mOnlyRead
            UTMcboZone.Enabled = Not mOnlyRead
            UTMcboNSZone.Enabled = Not mOnlyRead
            AlttxtEasting.ReadOnly = mOnlyRead
            AlttxtNorthing.ReadOnly = mOnlyRead
        End Set
    End Property

    Public Property DatumRif() As datumType
        Get
            Return mDatumRif
        End Get
        Set(ByVal value As datumType)
            ' A Nothing value is replaced by FunctionsMap.SetDatumDefault() rather than stored.
            ' Setting a datum does not recompute the values already shown.
            If Not IsNothing(value) Then
                mDatumRif = value
            Else
                mDatumRif = FunctionsMap.SetDatumDefault()
            End If
            ' The datum name becomes the tooltip of every tab and input that uses mDatumRif, which
            ' excludes the Alt tab.
            ToolTip1.SetToolTip(Me.Deg, mDatumRif.name)
            ToolTip1.SetToolTip(Me.DMM, mDatumRif.name)
            ToolTip1.SetToolTip(Me.DMS, mDatumRif.name)
            ToolTip1.SetToolTip(Me.Rad, mDatumRif.name)
            ToolTip1.SetToolTip(Me.UTM, mDatumRif.name)
            ToolTip1.SetToolTip(DegtxtLatitudeDeg, mDatumRif.name)
            ToolTip1.SetToolTip(DegtxtLongitudeDeg, mDatumRif.name)
            ToolTip1.SetToolTip(DegcboLongitudeEW, mDatumRif.name)
            ToolTip1.SetToolTip(DegcboLatitudeNS, mDatumRif.name)
            ToolTip1.SetToolTip(DMMtxtLatitudeDeg, mDatumRif.name)
            ToolTip1.SetToolTip(DMMtxtLatitudeMin, mDatumRif.name)
            ToolTip1.SetToolTip(DMMtxtLongitudeDeg, mDatumRif.name)
            ToolTip1.SetToolTip(DMMtxtLongitudeMin, mDatumRif.name)
            ToolTip1.SetToolTip(DMMcboLongitudeEW, mDatumRif.name)
            ToolTip1.SetToolTip(DMMcboLatitudeNS, mDatumRif.name)
            ToolTip1.SetToolTip(DMStxtLatitudeDeg, mDatumRif.name)
            ToolTip1.SetToolTip(DMStxtLatitudeMin, mDatumRif.name)
            ToolTip1.SetToolTip(DMStxtLatitudeSec, mDatumRif.name)
            ToolTip1.SetToolTip(DMStxtLongitudeDeg, mDatumRif.name)
            ToolTip1.SetToolTip(DMStxtLongitudeMin, mDatumRif.name)
            ToolTip1.SetToolTip(DMStxtLongitudeSec, mDatumRif.name)
            ToolTip1.SetToolTip(DMScboLongitudeEW, mDatumRif.name)
            ToolTip1.SetToolTip(DMScboLatitudeNS, mDatumRif.name)
            ToolTip1.SetToolTip(RadtxtLatitudeRad, mDatumRif.name)
            ToolTip1.SetToolTip(RadtxtLongitudeRad, mDatumRif.name)
            ToolTip1.SetToolTip(UTMtxtEasting, mDatumRif.name)
            ToolTip1.SetToolTip(UTMtxtNorthing, mDatumRif.name)
            ToolTip1.SetToolTip(UTMcboZone, mDatumRif.name)
            ToolTip1.SetToolTip(UTMcboNSZone, mDatumRif.name)
        End Set
    End Property

    Public Property DatumAlt() As datumType
        Get
            Return mDatumAlt
        End Get
        Set(ByVal value As datumType)
            If Not IsNothing(value) Then
                mDatumAlt = value
            Else
                mDatumAlt = FunctionsMap.SetDatumDefault()
            End If
            ' Only the Alt tab and its two boxes show this datum's name, matching the one tab that
            ' uses mDatumAlt.
            ToolTip1.SetToolTip(Me.Alt, mDatumAlt.name)
            ToolTip1.SetToolTip(AlttxtEasting, mDatumAlt.name)
            ToolTip1.SetToolTip(AlttxtNorthing, mDatumAlt.name)
        End Set
    End Property

    Public Property ProjectionAlt() As projType
        Get
            Return mProjectionAlt
        End Get
        Set(ByVal value As projType)
            ' The value is stored even when it is Nothing. The page is shown only when both the
            ' projection and its name exist, and its text box shows that name.
            mProjectionAlt = value
            If Not IsNothing(mProjectionAlt) AndAlso Not IsNothing(mProjectionAlt.name) Then
                Me.AlttxtProjection.Text = mProjectionAlt.name
                ' ShowTabPage appends at the end and does nothing if the page is already present,
                ' so repeated sets cannot duplicate the tab.
                ShowTabPage(Alt)
            Else
                HideTabPage(Alt)
            End If
        End Set
    End Property

    Public Property DecimalDeg() As Integer
        Get
            Return mDecimalDeg
        End Get
        Set(ByVal value As Integer)
            ' Plain setter with no range check; the value goes straight to Math.Round and the
            ' RadToDmm/RadToDms calls.
            mDecimalDeg = value
        End Set
    End Property

    Public Property DecimalMin() As Integer
        Get
            Return mDecimalMin
        End Get
        Set(ByVal value As Integer)
            mDecimalMin = value
        End Set
    End Property

    Public Property DecimalSec() As Integer
        Get
            Return mDecimalSec
        End Get
        Set(ByVal value As Integer)
            mDecimalSec = value
        End Set
    End Property

    Public Property DecimalRad() As Integer
        Get
            Return mDecimalRad
        End Get
        Set(ByVal value As Integer)
            mDecimalRad = value
        End Set
    End Property

    Public Property DecimalAlt() As Integer
        Get
            Return mDecimalAlt
        End Get
        Set(ByVal value As Integer)
            mDecimalAlt = value
        End Set
    End Property

    Public Property LongitudeDeg() As Double
        Get
            ' Double.MinValue is the marker for an empty box, shared by every Double property
            ' here. The sign comes from the hemisphere combo: "12.5" with W gives -12.5.
            If Me.DegtxtLongitudeDeg.Text = "" Then Return Double.MinValue
            Return CDbl(Me.DegtxtLongitudeDeg.Text) * CDbl(IIf(Me.DegcboLongitudeEW.Text = "W", -1, 1))
        End Get
        Set(ByVal value As Double)
            ' The marker clears the box and resets the hemisphere to E. Any other value is split
            ' into a sign for the combo and a magnitude for the text: -12.5 gives W and "12.5".
            If value = Double.MinValue Then
                Me.DegtxtLongitudeDeg.Text = ""
                Me.DegcboLongitudeEW.Text = "E"
            Else
                If value < 0 Then
                    Me.DegcboLongitudeEW.Text = "W"
                Else
                    Me.DegcboLongitudeEW.Text = "E"
                End If
                Me.DegtxtLongitudeDeg.Text = Math.Abs(value).ToString()
            End If
        End Set
    End Property

    Public Property LatitudeDeg() As Double
        Get
            If Me.DegtxtLatitudeDeg.Text = "" Then Return Double.MinValue
            ' S turns the typed magnitude negative, so "45" with S gives -45.
            Return CDbl(Me.DegtxtLatitudeDeg.Text) * CDbl(IIf(Me.DegcboLatitudeNS.Text = "S", -1, 1))
        End Get
        Set(ByVal value As Double)
            ' Same split as LongitudeDeg: -45 gives S and "45", and Double.MinValue clears the box
            ' and resets to N.
            If value = Double.MinValue Then
                Me.DegtxtLatitudeDeg.Text = ""
                Me.DegcboLatitudeNS.Text = "N"
            Else
                If value < 0 Then
                    Me.DegcboLatitudeNS.Text = "S"
                Else
                    Me.DegcboLatitudeNS.Text = "N"
                End If
                Me.DegtxtLatitudeDeg.Text = Math.Abs(value).ToString()
            End If
        End Set
    End Property

    Public Property LongitudeDMMDeg() As Integer
        Get
            ' Integer.MinValue is the empty marker for the integer degree and minute properties.
            If Me.DMMtxtLongitudeDeg.Text = "" Then Return Integer.MinValue
            Return CInt(Me.DMMtxtLongitudeDeg.Text) * CInt(IIf(Me.DMMcboLongitudeEW.Text = "W", -1, 1))
        End Get
        Set(ByVal value As Integer)
            ' The marker test must come first, because Math.Abs(Integer.MinValue) would overflow.
            If value = Integer.MinValue Then
                Me.DMMcboLongitudeEW.Text = "E"
                Me.DMMtxtLongitudeDeg.Text = ""
            Else
                If value < 0 Then
                    Me.DMMcboLongitudeEW.Text = "W"
                Else
                    Me.DMMcboLongitudeEW.Text = "E"
                End If
                Me.DMMtxtLongitudeDeg.Text = Math.Abs(value).ToString()
            End If
        End Set
    End Property

    ''' <summary>
    ''' The minutes carry the hemisphere's sign only when the degrees are 0, as in W 0° 30'.
    ''' </summary>
    Public Property LongitudeDMMMin() As Double
        Get
            If Me.DMMtxtLongitudeMin.Text = "" Then Return Double.MinValue
            ' For W 0° 30', LongitudeDMMDeg returns 0, so this returns -30. For W 12° 30' it
            ' returns 30, and the sign lives only on the degrees. An empty degree box yields
            ' Integer.MinValue, which is not 0, so the minutes stay positive.
            Return CDbl(Me.DMMtxtLongitudeMin.Text) * CInt(IIf(Me.LongitudeDMMDeg = 0 And Me.DMMcboLongitudeEW.Text = "W", -1, 1))
        End Get
        Set(ByVal value As Double)
            If value = Double.MinValue Then
                Me.DMMtxtLongitudeMin.Text = ""
            Else
                ' A negative value sets W, but a positive one never resets it to E. Set the
                ' degrees first: degrees 0 resets to E, then minutes -30 switches to W.
                If value < 0 Then Me.DMMcboLongitudeEW.Text = "W"
                Me.DMMtxtLongitudeMin.Text = Math.Abs(value).ToString()
            End If
        End Set
    End Property

    Public Property LatitudeDMMDeg() As Integer
        Get
            If Me.DMMtxtLatitudeDeg.Text = "" Then Return Integer.MinValue
            ' Same sign rule as LongitudeDMMDeg, with S as the negative hemisphere.
            Return CInt(Me.DMMtxtLatitudeDeg.Text) * CInt(IIf(Me.DMMcboLatitudeNS.Text = "S", -1, 1))
        End Get
        Set(ByVal value As Integer)
            If value = Integer.MinValue Then
                Me.DMMtxtLatitudeDeg.Text = ""
                Me.DMMcboLatitudeNS.Text = "N"
            Else
                If value < 0 Then
                    Me.DMMcboLatitudeNS.Text = "S"
                Else
                    Me.DMMcboLatitudeNS.Text = "N"
                End If
                Me.DMMtxtLatitudeDeg.Text = Math.Abs(value).ToString()
            End If
        End Set
    End Property

    Public Property LatitudeDMMMin() As Double
        Get
            If Me.DMMtxtLatitudeMin.Text = "" Then Return Double.MinValue
            ' The minutes are negative only when the degrees read 0 and the hemisphere is S, as
            ' for S 0° 15' giving -15.
            Return CDbl(Me.DMMtxtLatitudeMin.Text) * CInt(IIf(Me.LatitudeDMMDeg = 0 And Me.DMMcboLatitudeNS.Text = "S", -1, 1))
        End Get
        Set(ByVal value As Double)
            If value = Double.MinValue Then
                Me.DMMtxtLatitudeMin.Text = ""
            Else
                ' Only turns the hemisphere to S, so this setter must follow LatitudeDMMDeg, which
                ' is the one that resets it to N.
                If value < 0 Then Me.DMMcboLatitudeNS.Text = "S"
                Me.DMMtxtLatitudeMin.Text = Math.Abs(value).ToString()
            End If
        End Set
    End Property

    Public Property LongitudeDMSDeg() As Integer
        Get
            If Me.DMStxtLongitudeDeg.Text = "" Then Return Integer.MinValue
            ' Same convention as the DMM degrees: the integer magnitude is multiplied by -1 for W.
            Return CInt(Me.DMStxtLongitudeDeg.Text) * CInt(IIf(Me.DMScboLongitudeEW.Text = "W", -1, 1))
        End Get
        Set(ByVal value As Integer)
            If value = Integer.MinValue Then
                Me.DMStxtLongitudeDeg.Text = ""
                Me.DMScboLongitudeEW.Text = "E"
            Else
                If value < 0 Then
                    Me.DMScboLongitudeEW.Text = "W"
                Else
                    Me.DMScboLongitudeEW.Text = "E"
                End If
                Me.DMStxtLongitudeDeg.Text = Math.Abs(value).ToString()
            End If
        End Set
    End Property

    Public Property LongitudeDMSMin() As Integer
        Get
            If Me.DMStxtLongitudeMin.Text = "" Then Return Integer.MinValue
            ' The minutes carry the W sign only when the degrees read 0.
            Return CInt(Me.DMStxtLongitudeMin.Text) * CInt(IIf(Me.LongitudeDMSDeg = 0 And Me.DMScboLongitudeEW.Text = "W", -1, 1))
        End Get
        Set(ByVal value As Integer)
            If value = Integer.MinValue Then
                Me.DMStxtLongitudeMin.Text = ""
            Else
                ' Like the DMM minutes, this can only turn the hemisphere to W, so it must be set
                ' after LongitudeDMSDeg.
                If value < 0 Then Me.DMScboLongitudeEW.Text = "W"
                Me.DMStxtLongitudeMin.Text = Math.Abs(value).ToString()
            End If
        End Set
    End Property

    Public Property LongitudeDMSSec() As Double
        Get
            If Me.DMStxtLongitudeSec.Text = "" Then Return Double.MinValue
            ' The seconds carry the sign only when both degrees and minutes are 0: W 0° 0' 20"
            ' gives -20, while W 0° 1' 20" gives 20 and -1 minutes.
            Return CDbl(Me.DMStxtLongitudeSec.Text) * CInt(IIf(Me.LongitudeDMSDeg = 0 And Me.LongitudeDMSMin = 0 And Me.DMScboLongitudeEW.Text = "W", -1, 1))
        End Get
        Set(ByVal value As Double)
            If value = Double.MinValue Then
                Me.DMStxtLongitudeSec.Text = ""
            Else
                ' Only a negative value changes the hemisphere, so set degrees, then minutes, then
                ' seconds.
                If value < 0 Then Me.DMScboLongitudeEW.Text = "W"
                Me.DMStxtLongitudeSec.Text = Math.Abs(value).ToString()
            End If
        End Set
    End Property

    Public Property LatitudeDMSDeg() As Integer
        Get
            If Me.DMStxtLatitudeDeg.Text = "" Then Return Integer.MinValue
            ' S makes the degrees negative, and an empty box returns Integer.MinValue.
            Return CInt(Me.DMStxtLatitudeDeg.Text) * CInt(IIf(Me.DMScboLatitudeNS.Text = "S", -1, 1))
        End Get
        Set(ByVal value As Integer)
            If value = Integer.MinValue Then
                Me.DMStxtLatitudeDeg.Text = ""
                Me.DMScboLatitudeNS.Text = "N"
            Else
                If value < 0 Then
                    Me.DMScboLatitudeNS.Text = "S"
                Else
                    Me.DMScboLatitudeNS.Text = "N"
                End If
                Me.DMStxtLatitudeDeg.Text = Math.Abs(value).ToString()
            End If
        End Set
    End Property

    Public Property LatitudeDMSMin() As Integer
        Get
            If Me.DMStxtLatitudeMin.Text = "" Then Return Integer.MinValue
            ' Negative only for S with 0 degrees.
            Return CInt(Me.DMStxtLatitudeMin.Text) * CInt(IIf(Me.LatitudeDMSDeg = 0 And Me.DMScboLatitudeNS.Text = "S", -1, 1))
        End Get
        Set(ByVal value As Integer)
            If value = Integer.MinValue Then
                Me.DMStxtLatitudeMin.Text = ""
            Else
                ' Only turns the hemisphere to S; set it after LatitudeDMSDeg.
                If value < 0 Then Me.DMScboLatitudeNS.Text = "S"
                Me.DMStxtLatitudeMin.Text = Math.Abs(value).ToString()
            End If
        End Set
    End Property

    Public Property LatitudeDMSSec() As Double
        Get
            If Me.DMStxtLatitudeSec.Text = "" Then Return Double.MinValue
            ' Negative only for S when both degrees and minutes are 0.
            Return CDbl(Me.DMStxtLatitudeSec.Text) * CInt(IIf(Me.LatitudeDMSDeg = 0 And Me.LatitudeDMSMin = 0 And Me.DMScboLatitudeNS.Text = "S", -1, 1))
        End Get
        Set(ByVal value As Double)
            If value = Double.MinValue Then
                Me.DMStxtLatitudeSec.Text = ""
            Else
                ' Only turns the hemisphere to S; set it after the degrees and minutes.
                If value < 0 Then Me.DMScboLatitudeNS.Text = "S"
                Me.DMStxtLatitudeSec.Text = Math.Abs(value).ToString()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Radians are stored signed in the text, with no hemisphere combo.
    ''' </summary>
    Public Property LongitudeRad() As Double
        Get
            If Me.RadtxtLongitudeRad.Text = "" Then Return Double.MinValue
            Return CDbl(Me.RadtxtLongitudeRad.Text)
        End Get
        Set(ByVal value As Double)
            If value = Double.MinValue Then
                Me.RadtxtLongitudeRad.Text = ""
            Else
                ' Written unrounded; PerformConversions rounds the radian boxes to mDecimalRad at
                ' its end.
                Me.RadtxtLongitudeRad.Text = value.ToString()
            End If
        End Set
    End Property

    Public Property LatitudeRad() As Double
        Get
            If Me.RadtxtLatitudeRad.Text = "" Then Return Double.MinValue
            Return CDbl(Me.RadtxtLatitudeRad.Text)
        End Get
        Set(ByVal value As Double)
            If value = Double.MinValue Then
                Me.RadtxtLatitudeRad.Text = ""
            Else
                Me.RadtxtLatitudeRad.Text = value.ToString()
            End If
        End Set
    End Property

    Public Property LongitudeUTM() As Double
        Get
            ' Easting in the datum's UTM zone, with no sign handling; the zone and hemisphere come
            ' from ZoneUTM and ZoneNSUTM.
            If Me.UTMtxtEasting.Text = "" Then Return Double.MinValue
            Return CDbl(Me.UTMtxtEasting.Text)
        End Get
        Set(ByVal value As Double)
            If value = Double.MinValue Then
                Me.UTMtxtEasting.Text = ""
            Else
                Me.UTMtxtEasting.Text = value.ToString()
            End If
        End Set
    End Property

    Public Property LatitudeUTM() As Double
        Get
            If Me.UTMtxtNorthing.Text = "" Then Return Double.MinValue
            Return CDbl(Me.UTMtxtNorthing.Text)
        End Get
        Set(ByVal value As Double)
            If value = Double.MinValue Then
                Me.UTMtxtNorthing.Text = ""
            Else
                Me.UTMtxtNorthing.Text = value.ToString()
            End If
        End Set
    End Property

    Public Property ZoneUTM() As String
        Get
            ' An empty string means no zone, matching the blank first item added in
            ' InitializeMyComponent.
            Return Me.UTMcboZone.Text
        End Get
        Set(ByVal value As String)
            Me.UTMcboZone.Text = value.ToString()
        End Set
    End Property

    Public Property ZoneNSUTM() As Char
        Get
            ' CChar keeps only the first character of the combo text, "N" or "S".
            Return CChar(Me.UTMcboNSZone.Text)
        End Get
        Set(ByVal value As Char)
            Me.UTMcboNSZone.Text = value
        End Set
    End Property

    Public Property LongitudeAlt() As Double
        Get
            ' Easting for the Alt tab, in the units the projection returns, read with the same
            ' empty marker as the other Double properties.
            If Me.AlttxtEasting.Text = "" Then Return Double.MinValue
            Return CDbl(Me.AlttxtEasting.Text)
        End Get
        Set(ByVal value As Double)
            If value = Double.MinValue Then
                Me.AlttxtEasting.Text = ""
            Else
                Me.AlttxtEasting.Text = value.ToString()
            End If
        End Set
    End Property

    Public Property LatitudeAlt() As Double
        Get
            If Me.AlttxtNorthing.Text = "" Then Return Double.MinValue
            ' Northing for the Alt tab, read and written with the same empty marker as the
            ' easting.
            Return CDbl(Me.AlttxtNorthing.Text)
        End Get
        Set(ByVal value As Double)
            If value = Double.MinValue Then
                Me.AlttxtNorthing.Text = ""
            Else
                Me.AlttxtNorthing.Text = value.ToString()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Fills the hemisphere combos with E/W and N/S and sets their default texts, which are the
    ''' same defaults the Blank methods restore.
    ''' </summary>
    Sub InitializeMyComponent()
        Me.DegcboLongitudeEW.Items.Add("E")
        Me.DegcboLongitudeEW.Items.Add("W")
        Me.DegcboLatitudeNS.Items.Add("N")
        Me.DegcboLatitudeNS.Items.Add("S")

        Me.DMMcboLongitudeEW.Items.Add("E")
        Me.DMMcboLongitudeEW.Items.Add("W")
        Me.DMMcboLatitudeNS.Items.Add("N")
        Me.DMMcboLatitudeNS.Items.Add("S")

        Me.DMScboLongitudeEW.Items.Add("E")
        Me.DMScboLongitudeEW.Items.Add("W")
        Me.DMScboLatitudeNS.Items.Add("N")
        Me.DMScboLatitudeNS.Items.Add("S")

        ' The blank first zone lets the UTM tab be fully empty; ValidateFields treats empty
        ' easting, northing and zone together as "no UTM input".
        Me.UTMcboZone.Items.Add("")
        For i As Integer = 1 To 60
            Me.UTMcboZone.Items.Add(i.ToString())
        Next
        Me.UTMcboNSZone.Items.Add("N")
        Me.UTMcboNSZone.Items.Add("S")

        Me.DegcboLongitudeEW.Text = "E"
        Me.DegcboLatitudeNS.Text = "N"

        Me.DMMcboLongitudeEW.Text = "E"
        Me.DMMcboLatitudeNS.Text = "N"

        Me.DMScboLongitudeEW.Text = "E"
        Me.DMScboLatitudeNS.Text = "N"

        Me.UTMcboZone.Text = ""
        Me.UTMcboNSZone.Text = "N"

        ' mSelTab starts as Deg, so the Degrees tab is shown first and is the first source.
        Me.TabControl1.SelectedIndex = mSelTab
    End Sub

    ''' <summary>
    ''' Fires on the tab being left, so mSelTab still names it. Cancelling keeps the user on that
    ''' tab until its values pass or are cleared.
    ''' </summary>
    Private Sub TabControl1_Deselecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles TabControl1.Deselecting
        If Not ValidateFields(mSelTab) Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' The conversion must use the old mSelTab before it is overwritten. mSelTab is then set from
    ''' SelectedIndex, so later validation and conversion start from the tab now shown.
    ''' </summary>
    Private Sub TabControl1_Selecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles TabControl1.Selecting
        PerformConversions(mSelTab)
        mSelTab = TabControl1.SelectedIndex
    End Sub

    ''' <summary>
    ''' Returns True unless a tab with some input holds bad data; each failing check shows a message
    ''' and stops at the first failure. It also edits the form. A fully empty source tab clears
    ''' every other tab, and a partly empty one has its empty boxes set to "0".
    ''' </summary>
    Function ValidateFields(ByVal SelectedTab As Integer) As Boolean
        ValidateFields = True

        Select Case SelectedTab
            Case TabCoordinate.Deg
                ' Both boxes empty means no position, so the other tabs are cleared instead of
                ' validated.
                If DegtxtLongitudeDeg.Text = "" And DegtxtLatitudeDeg.Text = "" Then
                    BlankDMM()
                    BlankDMS()
                    BlankRad()
                    BlankUTM()
                    BlankAlt()
                    Exit Select
                End If
                ' Filling in "0" lets a single typed value through, so a longitude of 10 alone
                ' becomes 10, 0.
                If DegtxtLongitudeDeg.Text = "" Then DegtxtLongitudeDeg.Text = "0"
                If DegtxtLatitudeDeg.Text = "" Then DegtxtLatitudeDeg.Text = "0"
                If Not IsNumeric(DegtxtLongitudeDeg.Text) Or Not IsNumeric(DegtxtLatitudeDeg.Text) Then
                    MessageBox.Show(My.Resources.Messages.MustNumeric, "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ValidateFields = False
                    Exit Select
                End If

                ' Only magnitudes are checked, because the sign lives in the E/W and N/S combos:
                ' the longitude must be 0 to 180 and the latitude 0 to 90.
                If CDbl(DegtxtLongitudeDeg.Text) < 0 Or CDbl(DegtxtLongitudeDeg.Text) > 180 Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "180"), "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ValidateFields = False
                    Exit Select
                End If
                If CDbl(DegtxtLatitudeDeg.Text) < 0 Or CDbl(DegtxtLatitudeDeg.Text) > 90 Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "90"), "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ValidateFields = False
                    Exit Select
                End If
            Case TabCoordinate.DMM
                ' All four boxes must be empty to count as no input; the hemisphere combos are
                ' ignored.
                If DMMtxtLongitudeDeg.Text = "" And DMMtxtLongitudeMin.Text = "" And DMMtxtLatitudeDeg.Text = "" And DMMtxtLatitudeMin.Text = "" Then
                    BlankDeg()
                    BlankDMS()
                    BlankRad()
                    BlankUTM()
                    BlankAlt()
                    Exit Select
                End If
                If DMMtxtLongitudeDeg.Text = "" Then DMMtxtLongitudeDeg.Text = "0"
                If DMMtxtLongitudeMin.Text = "" Then DMMtxtLongitudeMin.Text = "0"
                If DMMtxtLatitudeDeg.Text = "" Then DMMtxtLatitudeDeg.Text = "0"
                If DMMtxtLatitudeMin.Text = "" Then DMMtxtLatitudeMin.Text = "0"
                If Not IsNumeric(DMMtxtLongitudeDeg.Text) Or Not IsNumeric(DMMtxtLongitudeMin.Text) _
                    Or Not IsNumeric(DMMtxtLatitudeDeg.Text) Or Not IsNumeric(DMMtxtLatitudeMin.Text) Then
                    MessageBox.Show(My.Resources.Messages.MustNumeric, "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ValidateFields = False
                    Exit Select
                End If

                ' 180 degrees is allowed only with zero minutes, so 180° 0.5' is rejected while
                ' 179° 59.9' passes.
                If CInt(DMMtxtLongitudeDeg.Text) < 0 Or CInt(DMMtxtLongitudeDeg.Text) > 180 Or
                   (CInt(DMMtxtLongitudeDeg.Text) = 180 And CDbl(DMMtxtLongitudeMin.Text) > 0) Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "180"), "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ValidateFields = False
                    Exit Select
                End If
                ' Minutes may be fractional but must be below 60, so 59.999 passes and 60 fails.
                If CDbl(DMMtxtLongitudeMin.Text) < 0 Or CDbl(DMMtxtLongitudeMin.Text) >= 60 Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "<60"), "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ValidateFields = False
                    Exit Select
                End If

                ' Same rule for latitude: 90 degrees passes only with zero minutes.
                If CInt(DMMtxtLatitudeDeg.Text) < 0 Or CInt(DMMtxtLatitudeDeg.Text) > 90 Or
                   (CInt(DMMtxtLatitudeDeg.Text) = 90 And CDbl(DMMtxtLatitudeMin.Text) > 0) Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "90"), "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ValidateFields = False
                    Exit Select
                End If
                If CDbl(DMMtxtLatitudeMin.Text) < 0 Or CDbl(DMMtxtLatitudeMin.Text) >= 60 Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "<60"), "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ValidateFields = False
                    Exit Select
                End If
            Case TabCoordinate.DMS
                'False quando l'utente ha inserito i valori ma sono errati
                If DMStxtLongitudeDeg.Text = "" And DMStxtLongitudeMin.Text = "" And DMStxtLongitudeSec.Text = "" And
                   DMStxtLatitudeDeg.Text = "" And DMStxtLatitudeMin.Text = "" And DMStxtLatitudeSec.Text = "" Then
                    BlankDeg()
                    BlankDMM()
                    BlankRad()
                    BlankUTM()
                    BlankAlt()
                    Exit Select
                End If
                If DMStxtLongitudeDeg.Text = "" Then DMStxtLongitudeDeg.Text = "0"
                If DMStxtLongitudeMin.Text = "" Then DMStxtLongitudeMin.Text = "0"
                If DMStxtLongitudeSec.Text = "" Then DMStxtLongitudeSec.Text = "0"
                If DMStxtLatitudeDeg.Text = "" Then DMStxtLatitudeDeg.Text = "0"
                If DMStxtLatitudeMin.Text = "" Then DMStxtLatitudeMin.Text = "0"
                If DMStxtLatitudeSec.Text = "" Then DMStxtLatitudeSec.Text = "0"
                If Not IsNumeric(DMStxtLongitudeDeg.Text) Or Not IsNumeric(DMStxtLongitudeMin.Text) Or Not IsNumeric(DMStxtLongitudeSec.Text) _
                    Or Not IsNumeric(DMStxtLatitudeDeg.Text) Or Not IsNumeric(DMStxtLatitudeMin.Text) Or Not IsNumeric(DMStxtLatitudeSec.Text) Then
                    MessageBox.Show(My.Resources.Messages.MustNumeric, "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ValidateFields = False
                    Exit Select
                End If

                ' 180 degrees is allowed only with zero minutes and zero seconds.
                If CInt(DMStxtLongitudeDeg.Text) < 0 Or CInt(DMStxtLongitudeDeg.Text) > 180 Or
                   (CInt(DMStxtLongitudeDeg.Text) = 180 And
                    (CDbl(DMStxtLongitudeMin.Text) > 0 Or CDbl(DMStxtLongitudeSec.Text) > 0)) Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "180"), "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ValidateFields = False
                    Exit Select
                End If
                ' Minutes must be whole here: "30.5" differs from Math.Truncate(30.5) = 30, so it
                ' is rejected before the 0 to 59 range check.
                If CDbl(DMStxtLongitudeMin.Text) <> Math.Truncate(CDbl(DMStxtLongitudeMin.Text)) Or CInt(DMStxtLongitudeMin.Text) < 0 Or CInt(DMStxtLongitudeMin.Text) > 59 Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "59"), "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ValidateFields = False
                    Exit Select
                End If
                ' Seconds may be fractional but must be below 60.
                If CDbl(DMStxtLongitudeSec.Text) < 0 Or CDbl(DMStxtLongitudeSec.Text) >= 60 Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "<60"), "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ValidateFields = False
                    Exit Select
                End If

                ' Latitude follows the same pattern, capped at 90 with zero minutes and seconds.
                If CInt(DMStxtLatitudeDeg.Text) < 0 Or CInt(DMStxtLatitudeDeg.Text) > 90 Or
                   (CInt(DMStxtLatitudeDeg.Text) = 90 And
                    (CDbl(DMStxtLatitudeMin.Text) > 0 Or CDbl(DMStxtLatitudeSec.Text) > 0)) Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "90"), "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ValidateFields = False
                    Exit Select
                End If
                ' Same whole-number check on the latitude minutes.
                If CDbl(DMStxtLatitudeMin.Text) <> Math.Truncate(CDbl(DMStxtLatitudeMin.Text)) Or CInt(DMStxtLatitudeMin.Text) < 0 Or CInt(DMStxtLatitudeMin.Text) > 59 Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "59"), "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ValidateFields = False
                    Exit Select
                End If
                ' Latitude seconds must also be at least 0 and below 60.
                If CDbl(DMStxtLatitudeSec.Text) < 0 Or CDbl(DMStxtLatitudeSec.Text) >= 60 Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "<60"), "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ValidateFields = False
                    Exit Select
                End If

            Case TabCoordinate.Rad
                'False quando l'utente ha inserito i valori ma sono errati
                If RadtxtLongitudeRad.Text = "" And RadtxtLatitudeRad.Text = "" Then
                    BlankDeg()
                    BlankDMM()
                    BlankDMS()
                    BlankUTM()
                    BlankAlt()
                    Exit Select
                End If
                If RadtxtLongitudeRad.Text = "" Then RadtxtLongitudeRad.Text = "0"
                If RadtxtLatitudeRad.Text = "" Then RadtxtLatitudeRad.Text = "0"
                If Not IsNumeric(RadtxtLongitudeRad.Text) Or Not IsNumeric(RadtxtLatitudeRad.Text) Then
                    MessageBox.Show(My.Resources.Messages.MustNumeric, "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ValidateFields = False
                    Exit Select
                End If

                ' The bounds are rounded to mDecimalRad places to match how PerformConversions
                ' rounds the radian boxes. With mDecimalRad = 2 the bound is 3.14, so "3.1415" is
                ' rejected.
                If CDbl(RadtxtLongitudeRad.Text) < Math.Round(-Math.PI, mDecimalRad) Or CDbl(RadtxtLongitudeRad.Text) > Math.Round(Math.PI, mDecimalRad) Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "-pi").Replace("{1}", "pi"), "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ValidateFields = False
                    Exit Select
                End If
                ' Latitude is bounded by ±pi/2, rounded the same way.
                If CDbl(RadtxtLatitudeRad.Text) < Math.Round(-Math.PI / 2, mDecimalRad) Or CDbl(RadtxtLatitudeRad.Text) > Math.Round(Math.PI / 2, mDecimalRad) Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "-pi/2").Replace("{1}", "pi/2"), "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ValidateFields = False
                    Exit Select
                End If

            Case TabCoordinate.UTM
                'False quando l'utente ha inserito i valori ma sono errati
                If UTMtxtEasting.Text = "" And UTMtxtNorthing.Text = "" And UTMcboZone.Text = "" Then
                    BlankDeg()
                    BlankDMM()
                    BlankDMS()
                    BlankRad()
                    BlankAlt()
                    Exit Select
                End If
                If UTMtxtEasting.Text = "" Then UTMtxtEasting.Text = "0"
                If UTMtxtNorthing.Text = "" Then UTMtxtNorthing.Text = "0"
                If Not IsNumeric(UTMtxtEasting.Text) Or Not IsNumeric(UTMtxtNorthing.Text) Then
                    MessageBox.Show(My.Resources.Messages.MustNumeric, "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ValidateFields = False
                    Exit Select
                End If

                ' A zone cannot default to 0 like the numbers, so a missing zone is an error once
                ' any number was typed.
                If UTMcboZone.Text = "" Then
                    MessageBox.Show(My.Resources.Messages.UTMZoneRequired, "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ValidateFields = False
                    Exit Select
                End If

                ' A trial conversion with mDatumRif. A Nothing result marks the
                ' easting/northing/zone combination as invalid, which PerformConversions would
                ' otherwise dereference.
                Dim geoUtm As New GeoCoordUTM(CInt(UTMcboZone.Text), CChar(Me.UTMcboNSZone.Text), CDbl(UTMtxtEasting.Text), CDbl(UTMtxtNorthing.Text), 0.0)
                Dim geoRad As GeoCoordRad
                geoRad = geoUtm.ToGeoCoordRad(mDatumRif)
                If IsNothing(geoRad) Then
                    MessageBox.Show(My.Resources.Messages.InvalidUTMCoord, "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ValidateFields = False
                    Exit Select
                End If

            Case TabCoordinate.Alt
                'False quando l'utente ha inserito i valori ma sono errati
                If AlttxtEasting.Text = "" And AlttxtNorthing.Text = "" Then
                    BlankDeg()
                    BlankDMM()
                    BlankDMS()
                    BlankRad()
                    BlankUTM()
                    Exit Select
                End If
                If AlttxtEasting.Text = "" Then AlttxtEasting.Text = "0"
                If AlttxtNorthing.Text = "" Then AlttxtNorthing.Text = "0"
                If Not IsNumeric(AlttxtEasting.Text) Or Not IsNumeric(AlttxtNorthing.Text) Then
                    MessageBox.Show(My.Resources.Messages.MustNumeric, "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ValidateFields = False
                    Exit Select
                End If

                ' A trial inverse projection with mDatumAlt and mProjectionAlt; a Nothing result
                ' is reported as an invalid Alt coordinate.
                Dim geoCart As New CartMeters(CDbl(AlttxtEasting.Text), CDbl(AlttxtNorthing.Text), 0.0)
                Dim geoRad As GeoCoordRad
                geoRad = geoCart.ProjectionInverse(mDatumAlt, mProjectionAlt)
                If IsNothing(geoRad) Then
                    MessageBox.Show(My.Resources.Messages.InvalidAltCoord, "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ValidateFields = False
                    Exit Select
                End If

        End Select
    End Function

    ''' <summary>
    ''' Clears all six tabs but leaves mSelTab, the datums and the projection as they are.
    ''' </summary>
    Public Sub ResetAll()
        BlankDeg()
        BlankDMM()
        BlankDMS()
        BlankRad()
        BlankUTM()
        BlankAlt()
    End Sub

    ''' <summary>
    ''' Works in three steps: radians are written from the source tab, every other tab is rebuilt
    ''' from the radian boxes, then the radian boxes are rounded. It expects the source tab to have
    ''' passed ValidateFields, because the first step parses the boxes without a Try.
    ''' </summary>
    Public Sub PerformConversions(ByVal SelectedTab As Integer)
        Dim geoRad As GeoCoordRad
        Dim geoUtm As GeoCoordUTM
        Dim geoCart As CartMeters
        Dim geoRadNew As GeoCoordRad

        Select Case SelectedTab
            Case TabCoordinate.Deg
                ' Exit Sub on an empty source also skips the final rounding, which would otherwise
                ' parse the empty radian boxes.
                If DegtxtLongitudeDeg.Text = "" And DegtxtLatitudeDeg.Text = "" Then
                    BlankDMM()
                    BlankDMS()
                    BlankRad()
                    BlankUTM()
                    BlankAlt()
                    Exit Sub
                End If
                ' The magnitude is signed by the combo before conversion, so 12.5 with W is passed
                ' as -12.5.
                RadtxtLongitudeRad.Text = Functions.DegToRad(CDbl(DegtxtLongitudeDeg.Text) * CDbl(IIf(DegcboLongitudeEW.Text = "W", -1, 1))).ToString()
                RadtxtLatitudeRad.Text = Functions.DegToRad(CDbl(DegtxtLatitudeDeg.Text) * CDbl(IIf(DegcboLatitudeNS.Text = "S", -1, 1))).ToString()
            Case TabCoordinate.DMM
                If DMMtxtLongitudeDeg.Text = "" And DMMtxtLongitudeMin.Text = "" And DMMtxtLatitudeDeg.Text = "" And DMMtxtLatitudeMin.Text = "" Then
                    BlankDeg()
                    BlankDMS()
                    BlankRad()
                    BlankUTM()
                    BlankAlt()
                    Exit Sub
                End If
                ' The sign, degrees and minutes are passed to CoordDMM as separate parts, so the
                ' minutes are given unsigned.
                RadtxtLongitudeRad.Text = Functions.DmmToRad(New Coordinates.CoordDMM(CInt(IIf(DMMcboLongitudeEW.Text = "W", -1, 1)), CInt(DMMtxtLongitudeDeg.Text), CDbl(DMMtxtLongitudeMin.Text))).ToString()
                RadtxtLatitudeRad.Text = Functions.DmmToRad(New Coordinates.CoordDMM(CInt(IIf(DMMcboLatitudeNS.Text = "S", -1, 1)), CInt(DMMtxtLatitudeDeg.Text), CDbl(DMMtxtLatitudeMin.Text))).ToString()

            Case TabCoordinate.DMS
                If DMStxtLongitudeDeg.Text = "" And DMStxtLongitudeMin.Text = "" And DMStxtLongitudeSec.Text = "" And
                   DMStxtLatitudeDeg.Text = "" And DMStxtLatitudeMin.Text = "" And DMStxtLatitudeSec.Text = "" Then
                    BlankDeg()
                    BlankDMM()
                    BlankRad()
                    BlankUTM()
                    BlankAlt()
                    Exit Sub
                End If
                ' CoordDMS also takes the sign separately, with integer degrees and minutes and
                ' fractional seconds.
                RadtxtLongitudeRad.Text = Functions.DmsToRad(New Coordinates.CoordDMS(CInt(IIf(DMScboLongitudeEW.Text = "W", -1, 1)), CInt(DMStxtLongitudeDeg.Text), CInt(DMStxtLongitudeMin.Text), CDbl(DMStxtLongitudeSec.Text))).ToString()
                RadtxtLatitudeRad.Text = Functions.DmsToRad(New Coordinates.CoordDMS(CInt(IIf(DMScboLatitudeNS.Text = "S", -1, 1)), CInt(DMStxtLatitudeDeg.Text), CInt(DMStxtLatitudeMin.Text), CDbl(DMStxtLatitudeSec.Text))).ToString()
            ' The radian boxes already hold the source values, so only the empty case needs
            ' handling here.
            Case TabCoordinate.Rad
                If RadtxtLongitudeRad.Text = "" And RadtxtLatitudeRad.Text = "" Then
                    BlankDeg()
                    BlankDMM()
                    BlankDMS()
                    BlankUTM()
                    BlankAlt()
                    Exit Sub
                End If
            Case TabCoordinate.UTM
                If UTMtxtEasting.Text = "" And UTMtxtNorthing.Text = "" And UTMcboZone.Text = "" Then
                    BlankDeg()
                    BlankDMM()
                    BlankDMS()
                    BlankRad()
                    BlankAlt()
                    Exit Sub
                End If
                ' The same conversion that ValidateFields tried, so a Nothing result has already
                ' been rejected there.
                geoUtm = New GeoCoordUTM(CInt(UTMcboZone.Text), CChar(Me.UTMcboNSZone.Text), CDbl(UTMtxtEasting.Text), CDbl(UTMtxtNorthing.Text), 0.0)
                geoRad = geoUtm.ToGeoCoordRad(mDatumRif)
                RadtxtLongitudeRad.Text = geoRad.Longitude.ToString()
                RadtxtLatitudeRad.Text = geoRad.Latitude.ToString()
            Case TabCoordinate.Alt
                If AlttxtEasting.Text = "" And AlttxtNorthing.Text = "" Then
                    BlankDeg()
                    BlankDMM()
                    BlankDMS()
                    BlankRad()
                    BlankUTM()
                    Exit Sub
                End If

                ' The inverse projection uses mDatumAlt and mProjectionAlt, and its result goes
                ' straight into the radian boxes.
                geoCart = New CartMeters(CDbl(AlttxtEasting.Text), CDbl(AlttxtNorthing.Text), 0.0)
                geoRadNew = geoCart.ProjectionInverse(mDatumAlt, mProjectionAlt)
                RadtxtLongitudeRad.Text = geoRadNew.Longitude.ToString()
                RadtxtLatitudeRad.Text = geoRadNew.Latitude.ToString()
        End Select

        ' Each rebuild block skips the source tab, so the user's own entry is not overwritten by a
        ' round trip. Each has its own Try, so a failure blanks only that tab.
        If SelectedTab <> TabCoordinate.Deg Then
            Dim Lon As Double
            Dim Lat As Double
            Try
                Lon = Functions.RadToDeg(CDbl(RadtxtLongitudeRad.Text))
                ' Only the magnitude is rounded to mDecimalDeg and shown; the sign goes to the
                ' combo. If RadToDeg returns -12.5, the box gets "12.5" and the combo gets W.
                DegtxtLongitudeDeg.Text = Math.Abs(Math.Round(Lon, mDecimalDeg)).ToString()
                DegcboLongitudeEW.Text = CStr(IIf(Lon < 0, "W", "E"))
                Lat = Functions.RadToDeg(CDbl(RadtxtLatitudeRad.Text))
                DegtxtLatitudeDeg.Text = Math.Abs(Math.Round(Lat, mDecimalDeg)).ToString()
                DegcboLatitudeNS.Text = CStr(IIf(Lat < 0, "S", "N"))

            Catch ex As Exception
                BlankDeg()
            End Try
        End If

        If SelectedTab <> TabCoordinate.DMM Then
            Dim LonRad As CoordDMM
            Dim LatRad As CoordDMM
            Try
                ' mDecimalMin is passed to RadToDmm and also rounds the shown minutes. Degrees are
                ' shown unsigned, and the Sign field picks E/W.
                LonRad = Functions.RadToDmm(CDbl(RadtxtLongitudeRad.Text), mDecimalMin)
                DMMtxtLongitudeDeg.Text = Math.Abs(LonRad.Degree).ToString()
                DMMtxtLongitudeMin.Text = Math.Round(LonRad.Minutes, mDecimalMin).ToString()
                DMMcboLongitudeEW.Text = CStr(IIf(LonRad.Sign < 0, "W", "E"))
                LatRad = Functions.RadToDmm(CDbl(RadtxtLatitudeRad.Text), mDecimalMin)
                DMMtxtLatitudeDeg.Text = Math.Abs(LatRad.Degree).ToString()
                DMMtxtLatitudeMin.Text = Math.Round(LatRad.Minutes, mDecimalMin).ToString()
                DMMcboLatitudeNS.Text = CStr(IIf(LatRad.Sign < 0, "S", "N"))
            Catch ex As Exception
                BlankDMM()
            End Try
        End If

        If SelectedTab <> TabCoordinate.DMS Then
            Dim LonRad As CoordDMS
            Dim LatRad As CoordDMS
            Try
                ' The seconds are rounded to mDecimalSec; the minutes come back whole and are
                ' shown as they are.
                LonRad = Functions.RadToDms(CDbl(RadtxtLongitudeRad.Text), mDecimalSec)
                DMStxtLongitudeDeg.Text = Math.Abs(LonRad.Degree).ToString()
                DMStxtLongitudeMin.Text = LonRad.Minutes.ToString()
                DMStxtLongitudeSec.Text = Math.Round(LonRad.Seconds, mDecimalSec).ToString()
                DMScboLongitudeEW.Text = CStr(IIf(LonRad.Sign < 0, "W", "E"))
                LatRad = Functions.RadToDms(CDbl(RadtxtLatitudeRad.Text), mDecimalSec)
                DMStxtLatitudeDeg.Text = Math.Abs(LatRad.Degree).ToString()
                DMStxtLatitudeMin.Text = LatRad.Minutes.ToString()
                DMStxtLatitudeSec.Text = Math.Round(LatRad.Seconds, mDecimalSec).ToString()
                DMScboLatitudeNS.Text = CStr(IIf(LatRad.Sign < 0, "S", "N"))
            Catch ex As Exception
                BlankDMS()
            End Try
        End If

        If SelectedTab <> TabCoordinate.UTM Then
            Dim radConvert As GeoCoordRad
            Dim utmConvert As GeoCoordUTM
            Try
                ' The height is fixed at 0 for UTM output, and the zone number and hemisphere come
                ' from the conversion result.
                radConvert = New GeoCoordRad(CDbl(RadtxtLongitudeRad.Text), CDbl(RadtxtLatitudeRad.Text), 0.0)
                utmConvert = radConvert.ToGeoCoordUTM(mDatumRif)
                ' The UTM easting and northing are rounded with mDecimalAlt, the same setting used
                ' for the Alt tab.
                UTMtxtEasting.Text = Math.Round(utmConvert.X, mDecimalAlt).ToString()
                UTMtxtNorthing.Text = Math.Round(utmConvert.Y, mDecimalAlt).ToString()
                UTMcboZone.Text = utmConvert.Zone.ToString()
                UTMcboNSZone.Text = CStr(utmConvert.ZoneNS)
            Catch ex As Exception
                BlankUTM()
            End Try
        End If

        If SelectedTab <> TabCoordinate.Alt Then
            Dim geoRadMap As GeoCoordRad
            Dim cartMap As CartMeters
            Try
                geoRadMap = New GeoCoordRad(CDbl(RadtxtLongitudeRad.Text), CDbl(RadtxtLatitudeRad.Text), 0.0)
                ' Any exception here, including one from a missing projection, blanks the Alt tab
                ' instead of stopping the other rebuilds.
                cartMap = geoRadMap.ProjectionForward(mDatumAlt, mProjectionAlt)
                AlttxtEasting.Text = Math.Round(cartMap.X, mDecimalAlt).ToString()
                AlttxtNorthing.Text = Math.Round(cartMap.Y, mDecimalAlt).ToString()
            Catch ex As Exception
                BlankAlt()
            End Try
        End If

        ' Rounding comes last so that every other tab was computed from the full-precision
        ' radians. When Rad is the source, this is also what rounds the user's own entry.
        RadtxtLongitudeRad.Text = Math.Round(CDbl(RadtxtLongitudeRad.Text), mDecimalRad).ToString()
        RadtxtLatitudeRad.Text = Math.Round(CDbl(RadtxtLatitudeRad.Text), mDecimalRad).ToString()

    End Sub

    Private Sub BlankDeg()
        'Deg
        DegtxtLongitudeDeg.Text = ""
        ' Hemispheres go back to the same defaults InitializeMyComponent sets, so an empty tab
        ' always reads E/N.
        DegcboLongitudeEW.Text = "E"
        DegtxtLatitudeDeg.Text = ""
        DegcboLatitudeNS.Text = "N"
    End Sub

    Private Sub BlankDMM()
        'DMM
        DMMtxtLongitudeDeg.Text = ""
        DMMtxtLongitudeMin.Text = ""
        DMMcboLongitudeEW.Text = "E"
        DMMtxtLatitudeDeg.Text = ""
        DMMtxtLatitudeMin.Text = ""
        DMMcboLatitudeNS.Text = "N"
    End Sub

    Private Sub BlankDMS()
        'DMS
        DMStxtLongitudeDeg.Text = ""
        DMStxtLongitudeMin.Text = ""
        DMStxtLongitudeSec.Text = ""
        DMScboLongitudeEW.Text = "E"
        DMStxtLatitudeDeg.Text = ""
        DMStxtLatitudeMin.Text = ""
        DMStxtLatitudeSec.Text = ""
        DMScboLatitudeNS.Text = "N"
    End Sub

    Private Sub BlankRad()
        'Rad
        RadtxtLongitudeRad.Text = ""
        RadtxtLatitudeRad.Text = ""
    End Sub

    Private Sub BlankUTM()
        'UTM
        UTMtxtEasting.Text = ""
        UTMtxtNorthing.Text = ""
        UTMcboZone.Text = ""
        ' The zone goes back to the blank item and the hemisphere to N.
        UTMcboNSZone.Text = "N"
    End Sub

    Private Sub BlankAlt()
        'Alt
        AlttxtEasting.Text = ""
        ' Only the easting and northing are cleared; the projection name box keeps the name of the
        ' current projection.
        AlttxtNorthing.Text = ""
    End Sub

    Private Sub HideTabPage(ByVal tp As TabPage)
        ' The Contains test makes hiding an already hidden page a no-op.
        If TabControl1.TabPages.Contains(tp) Then
            TabControl1.TabPages.Remove(tp)
        End If
    End Sub

    Private Sub ShowTabPage(ByVal tp As TabPage)
        ' Best we can do is to show the tab at the end.
        ShowTabPage(tp, TabControl1.TabPages.Count)
    End Sub

    Private Sub ShowTabPage(ByVal tp As TabPage, ByVal index As Integer)
        ' Returning early when the page is present avoids inserting it twice.
        If TabControl1.TabPages.Contains(tp) Then
            Exit Sub
        End If
        ' Still might not be inserted at the right spot, but it's the best we can do
        TabControl1.TabPages.Insert(index, tp)
    End Sub

    Private Sub ContextMenuStrip1_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        ' Operazioni da eseguire prima dell'apertura del menu contestuale
        CopyToolStripMenuItem.Enabled = False
        PasteToolStripMenuItem.Enabled = False

        ' Opening the menu runs the same validation and conversion as leaving a tab, so it can
        ' show error messages and fill empty boxes with "0". Both items stay disabled if
        ' validation fails.
        If Not ValidateFields(mSelTab) Then
            Exit Sub
        End If
        PerformConversions(mSelTab)
        ' Copy needs a datum and both radian values, which PerformConversions has just refreshed
        ' and rounded.
        If Not (IsNothing(DatumRif) OrElse LongitudeRad = Double.MinValue OrElse LatitudeRad = Double.MinValue) Then
            CopyToolStripMenuItem.Enabled = True
        End If

        Dim iData As IDataObject = Clipboard.GetDataObject()
        ' Paste is enabled only when the clipboard holds the custom coordinate format with both a
        ' datum and coordinates. The Paste handler repeats the same checks.
        ' Mono returns Nothing for an empty clipboard.
        If Not IsNothing(iData) AndAlso (iData.GetDataPresent(App.cClipCoordinatesFormat)) Then
            Dim clipCoordinates As ClipCoordinatesType
            clipCoordinates = CType(iData.GetData(App.cClipCoordinatesFormat), ClipCoordinatesType)
            If Not IsNothing(clipCoordinates) AndAlso Not IsNothing(clipCoordinates.ClipDatum) AndAlso Not IsNothing(clipCoordinates.ClipCoordinates) Then
                PasteToolStripMenuItem.Enabled = True
            End If
        End If

    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CopyToolStripMenuItem.Click

        ' The clipboard payload pairs DatumRif with the radian position at height 0, so the
        ' receiver can convert it to its own datum.
        Dim clipCoordinates As New ClipCoordinatesType(DatumRif, New GeoCoordRad(LongitudeRad, LatitudeRad, 0.0))

        Dim oData As New DataObject
        oData.SetData(App.cClipCoordinatesFormat, clipCoordinates)
        Clipboard.SetDataObject(oData)
    End Sub

    Private Sub PasteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PasteToolStripMenuItem.Click

        Dim iData As IDataObject = Clipboard.GetDataObject()
        If (iData.GetDataPresent(App.cClipCoordinatesFormat)) Then
            Dim clipCoordinates As ClipCoordinatesType
            clipCoordinates = CType(iData.GetData(App.cClipCoordinatesFormat), ClipCoordinatesType)
            If Not IsNothing(clipCoordinates) AndAlso Not IsNothing(clipCoordinates.ClipDatum) AndAlso Not IsNothing(clipCoordinates.ClipCoordinates) Then
                Dim geoRad As GeoCoordRad
                ' The pasted position is converted from the datum it was copied under into this
                ' control's DatumRif before it is shown.
                geoRad = Functions.ConvDatum(clipCoordinates.ClipCoordinates, clipCoordinates.ClipDatum, DatumRif)
                LongitudeRad = geoRad.Longitude
                LatitudeRad = geoRad.Latitude
                ' The radians are written first, then Rad is used as the source to rebuild every
                ' other tab; mSelTab is not changed.
                PerformConversions(TabCoordinate.Rad)
            End If

        End If

    End Sub

End Class
