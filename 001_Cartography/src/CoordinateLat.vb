''' <summary>
''' Shows one latitude in four editable forms, one per tab: decimal degrees, degrees with decimal
''' minutes, degrees-minutes-seconds, and radians, with the hemisphere kept in an N/S combo on every
''' tab except radians. mSelTab names the tab whose fields are the source of truth. When the user
''' leaves that tab, Deselecting runs ValidateFields on it and cancels the switch if the input is
''' bad. Selecting then runs PerformConversions, which turns the source into radians and fills every
''' other tab from the radian text. The Latitude… properties read and write single fields, with the
''' type's MinValue standing for an empty field, while the Decimal… properties set the digit counts
''' the conversions round to.
''' </summary>
Public Class CoordinateLat

#Region "Enumerators"

    ''' <summary>
    ''' The values are compared directly with TabControl1.SelectedIndex and mSelTab, so they only
    ''' hold while the pages stay in this order.
    ''' </summary>
    Public Enum TabCoordinate
        Deg = 0
        DMM = 1
        DMS = 2
        Rad = 3
    End Enum

#End Region

#Region "Constructor"

    Sub New()

        ' Richiesto da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent().
        InitializeMyComponent()

    End Sub

#End Region

#Region "Private Fields"

    '! Tab selezionata
    Private mSelTab As Integer = 0

    ''' <summary>
    ''' Backing field for OnlyRead; it stays False until the property setter runs, so the fields
    ''' start editable.
    ''' </summary>
    Private mOnlyRead As Boolean = False
    ''' <summary>
    ''' Digit counts passed to Math.Round in PerformConversions and ValidateFields: 6 for decimal
    ''' degrees, 3 for DMM minutes, 1 for DMS seconds and 15 for radians.
    ''' </summary>
    Private mDecimalDeg As Integer = 6
    Private mDecimalMin As Integer = 3
    Private mDecimalSec As Integer = 1
    Private mDecimalRad As Integer = 15
    Private mDecimalAlt As Integer = 1

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Reads and writes TabControl1 directly rather than mSelTab, so the value reflects the page on
    ''' screen.
    ''' </summary>
    Public Property TabSelected() As Integer
        Get
            Return Me.TabControl1.SelectedIndex
        End Get
        Set(ByVal Value As Integer)
            Me.TabControl1.SelectedIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' Besides making the text boxes read-only, the setter disables the N/S combos so the
    ''' hemisphere cannot be changed either; the radian tab has no combo.
    ''' </summary>
    Public Property OnlyRead() As Boolean
        Get
            Return mOnlyRead
        End Get
        Set(ByVal Value As Boolean)
            mOnlyRead = Value
            DegtxtLatitudeDeg.ReadOnly = mOnlyRead
            DegcboLatitudeNS.Enabled = Not mOnlyRead
            DMMtxtLatitudeDeg.ReadOnly = mOnlyRead
            DMMtxtLatitudeMin.ReadOnly = mOnlyRead
            DMMcboLatitudeNS.Enabled = Not mOnlyRead
            DMStxtLatitudeDeg.ReadOnly = mOnlyRead
            DMStxtLatitudeMin.ReadOnly = mOnlyRead
            DMStxtLatitudeSec.ReadOnly = mOnlyRead
            DMScboLatitudeNS.Enabled = Not mOnlyRead
            RadtxtLatitudeRad.ReadOnly = mOnlyRead
        End Set
    End Property

    Public Property DecimalDeg() As Integer
        Get
            Return mDecimalDeg
        End Get
        Set(ByVal Value As Integer)
            mDecimalDeg = Value
        End Set
    End Property

    Public Property DecimalMin() As Integer
        Get
            Return mDecimalMin
        End Get
        Set(ByVal Value As Integer)
            mDecimalMin = Value
        End Set
    End Property

    Public Property DecimalSec() As Integer
        Get
            Return mDecimalSec
        End Get
        Set(ByVal Value As Integer)
            mDecimalSec = Value
        End Set
    End Property

    Public Property DecimalRad() As Integer
        Get
            Return mDecimalRad
        End Get
        Set(ByVal Value As Integer)
            mDecimalRad = Value
        End Set
    End Property

    Public Property DecimalAlt() As Integer
        Get
            Return mDecimalAlt
        End Get
        Set(ByVal Value As Integer)
            mDecimalAlt = Value
        End Set
    End Property

    ' Latitude Deg
    Public Property LatitudeDeg() As Double
        Get
            ' An empty box reads as Double.MinValue. Otherwise the text is unsigned and the sign
            ' comes from the combo, so "45" with S gives -45.
            If DegtxtLatitudeDeg.Text = "" Then
                Return Double.MinValue
            Else
                Return CDbl(DegtxtLatitudeDeg.Text) * CDbl(IIf(DegcboLatitudeNS.Text = "S", -1, 1))
            End If
        End Get
        Set(ByVal Value As Double)
            ' Double.MinValue is the empty marker, so setting it clears the box and puts the
            ' hemisphere back to N. Any other value is split into a sign, which goes to the combo,
            ' and an absolute value, which goes to the box.
            If Value = Double.MinValue Then
                DegtxtLatitudeDeg.Text = ""
                DegcboLatitudeNS.Text = "N"
            Else
                If Value < 0 Then
                    DegcboLatitudeNS.Text = "S"
                Else
                    DegcboLatitudeNS.Text = "N"
                End If
                DegtxtLatitudeDeg.Text = Math.Abs(Value).ToString
            End If
        End Set
    End Property

    ' Latitude DMM
    Public Property LatitudeDMMDeg() As Integer
        Get
            If DMMtxtLatitudeDeg.Text = "" Then
                Return Integer.MinValue
            Else
                ' The sign rides on the first field that is not zero. A southern value under one
                ' degree, such as S 0° 30', returns 0 here and -30 from the minutes.
                Return CInt(DMMtxtLatitudeDeg.Text) * CInt(IIf(DMMcboLatitudeNS.Text = "S", -1, 1))
            End If
        End Get
        Set(ByVal Value As Integer)
            ' Setting the degrees always rewrites the combo, N for zero or positive. For a
            ' southern value under one degree, set this first and then pass the negative minutes.
            ' For S 0° 30', set 0 first (which gives N) and then -30 (which gives S). The reverse
            ' order would end on N.
            If Value = Integer.MinValue Then
                DMMtxtLatitudeDeg.Text = ""
                DMMcboLatitudeNS.Text = "N"
            Else
                If Value < 0 Then
                    DMMcboLatitudeNS.Text = "S"
                Else
                    DMMcboLatitudeNS.Text = "N"
                End If
                DMMtxtLatitudeDeg.Text = Math.Abs(Value).ToString
            End If
        End Set
    End Property

    Public Property LatitudeDMMMin() As Double
        Get
            If DMMtxtLatitudeMin.Text = "" Then
                Return Double.MinValue
            Else
                ' The minutes are negative only when degrees are zero and the combo says S.
                ' Otherwise the sign is already on LatitudeDMMDeg, so S 12° 30' reads as -12 and
                ' 30.
                Return DMMtxtLatitudeMin.Text * CInt(IIf(LatitudeDMMDeg = 0 And DMMcboLatitudeNS.Text = "S", -1, 1))
            End If
        End Get
        Set(ByVal Value As Double)
            If Value = Double.MinValue Then
                DMMtxtLatitudeMin.Text = ""
            Else
                ' A negative value only ever switches the combo to S; a positive one leaves it as
                ' the degree setter left it.
                If Value < 0 Then DMMcboLatitudeNS.Text = "S"
                DMMtxtLatitudeMin.Text = Math.Abs(Value).ToString
            End If
        End Set
    End Property

    'Latitude DMS
    Public Property LatitudeDMSDeg() As Integer
        Get
            If DMStxtLatitudeDeg.Text = "" Then
                Return Integer.MinValue
            Else
                ' Same convention as the DMM tab: the sign sits on degrees, and minutes or seconds
                ' carry it only when every field before them is zero.
                Return CInt(DMStxtLatitudeDeg.Text) * CInt(IIf(DMScboLatitudeNS.Text = "S", -1, 1))
            End If
        End Get
        Set(ByVal Value As Integer)
            If Value = Integer.MinValue Then
                DMStxtLatitudeDeg.Text = ""
                DMScboLatitudeNS.Text = "N"
            Else
                If Value < 0 Then
                    DMScboLatitudeNS.Text = "S"
                Else
                    DMScboLatitudeNS.Text = "N"
                End If
                DMStxtLatitudeDeg.Text = Math.Abs(Value).ToString
            End If
        End Set
    End Property

    Public Property LatitudeDMSMin() As Integer
        Get
            If DMStxtLatitudeMin.Text = "" Then
                Return Integer.MinValue
            Else
                Return DMStxtLatitudeMin.Text * CInt(IIf(LatitudeDMSDeg = 0 And DMScboLatitudeNS.Text = "S", -1, 1))
            End If
        End Get
        Set(ByVal Value As Integer)
            If Value = Integer.MinValue Then
                DMStxtLatitudeMin.Text = ""
            Else
                If Value < 0 Then DMScboLatitudeNS.Text = "S"
                DMStxtLatitudeMin.Text = Math.Abs(Value).ToString
            End If
        End Set
    End Property

    Public Property LatitudeDMSSec() As Double
        Get
            If DMStxtLatitudeSec.Text = "" Then
                Return Double.MinValue
            Else
                ' S 0° 0' 15.5" reads as -15.5. If either degrees or minutes is non-zero, the
                ' seconds come back positive.
                Return DMStxtLatitudeSec.Text * CInt(IIf(LatitudeDMSDeg = 0 And LatitudeDMSMin = 0 And DMScboLatitudeNS.Text = "S", -1, 1))
            End If
        End Get
        Set(ByVal Value As Double)
            If Value = Double.MinValue Then
                DMStxtLatitudeSec.Text = ""
            Else
                ' Like the minute setter, this never sets N, so call the degree setter before it.
                If Value < 0 Then DMScboLatitudeNS.Text = "S"
                DMStxtLatitudeSec.Text = Math.Abs(Value).ToString
            End If
        End Set
    End Property

    'Latitude Rad
    Public Property LatitudeRad() As Double
        Get
            If RadtxtLatitudeRad.Text = "" Then
                Return Double.MinValue
            Else
                ' Radians have no hemisphere combo, so the text itself carries the sign.
                Return RadtxtLatitudeRad.Text
            End If
        End Get
        Set(ByVal Value As Double)
            ' Double.MinValue clears the box. Any other value is written unrounded; rounding to
            ' mDecimalRad happens only in PerformConversions.
            If Value = Double.MinValue Then
                RadtxtLatitudeRad.Text = ""
            Else
                RadtxtLatitudeRad.Text = Value.ToString
            End If
        End Set
    End Property

#End Region

#Region "Private methods"

    ''' <summary>
    '''     Procedura di inizializzazione dei componenti del controllo
    ''' </summary>
    ''' <remarks>Eseguire dopo InitializeComponent()</remarks>
    Public Sub InitializeMyComponent()

        ' Each combo gets exactly the two items N and S; the getters test only for "S", so
        ' anything else counts as north.
        DegcboLatitudeNS.Items.Add("N")
        DegcboLatitudeNS.Items.Add("S")
        DMMcboLatitudeNS.Items.Add("N")
        DMMcboLatitudeNS.Items.Add("S")
        DMScboLatitudeNS.Items.Add("N")
        DMScboLatitudeNS.Items.Add("S")

        'Selezione valori iniziali
        DegcboLatitudeNS.Text = "N"
        ' Starting on N matches the Blank… helpers, which also treat N as the neutral hemisphere.
        DMMcboLatitudeNS.Text = "N"
        DMScboLatitudeNS.Text = "N"

        'Selezione tab iniziale
        TabControl1.SelectedIndex = mSelTab

    End Sub

    ''' <summary>
    '''     Evento selezione chiusura tab
    ''' </summary>
    ''' <remarks>Qui faccio il controllo sui campi digitati</remarks>
    Private Sub TabControl1_Deselecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles TabControl1.Deselecting
        ' mSelTab still names the page being left here, so that page's fields are the ones
        ' checked. Cancelling keeps the user on the page that has the bad input.
        If Not ValidateFields(mSelTab) Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    '''     Evento al cambio tab
    ''' </summary>
    Private Sub TabControl1_Selecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles TabControl1.Selecting

        ' Conversion runs from the page being left, after Deselecting has accepted it. mSelTab is
        ' then taken from TabControl1.SelectedIndex, and the next Deselecting validates the page
        ' that index names.
        PerformConversions(mSelTab)
        mSelTab = TabControl1.SelectedIndex

    End Sub

    ''' <summary>
    '''     Validate Fields
    ''' </summary>
    ''' <param name="SelectedTab">Selected Tab To Validate</param>
    ''' <returns>True if Fields are Valid, False Otherwise</returns>
    Public Function ValidateFields(ByVal SelectedTab As Integer) As Boolean

        ' Each case checks only the fields of the given tab. Any index outside 0–3 falls through
        ' to True.
        Select Case SelectedTab

            Case CoordinateLat.TabCoordinate.Deg

                ' An empty source is valid and clears the other tabs. Leaving an empty tab
                ' therefore wipes the whole control instead of keeping stale values.
                If DegtxtLatitudeDeg.Text = "" Then
                    BlankDMM()
                    BlankDMS()
                    BlankRad()
                    Return True
                End If
                If DegtxtLatitudeDeg.Text = "" Then DegtxtLatitudeDeg.Text = "0"
                If Not IsNumeric(DegtxtLatitudeDeg.Text) Then
                    MessageBox.Show(My.Resources.Messages.MustNumeric, "Coordinates",
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If
                If CDbl(DegtxtLatitudeDeg.Text) < 0 Or CDbl(DegtxtLatitudeDeg.Text) > 90 Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "90"), "Coordinates",
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If

            Case CoordinateLat.TabCoordinate.DMM

                ' Campi vuoti
                If DMMtxtLatitudeDeg.Text = "" And DMMtxtLatitudeMin.Text = "" Then
                    ' Only when both DMM boxes are empty does the control count as blank. One
                    ' empty box is filled with "0" below, so 12 with no minutes becomes 12° 0'.
                    BlankDeg()
                    BlankDMS()
                    BlankRad()
                    Return True
                End If

                ' Esegue l'impostazione o lo zero!
                If DMMtxtLatitudeDeg.Text = "" Then DMMtxtLatitudeDeg.Text = "0"
                ' The zeros are written back into the boxes, so the later CInt and CDbl calls and
                ' PerformConversions always see text.
                If DMMtxtLatitudeMin.Text = "" Then DMMtxtLatitudeMin.Text = "0"

                ' Controlla se sono numerici i dati
                If Not IsNumeric(DMMtxtLatitudeDeg.Text) Or
                   Not IsNumeric(DMMtxtLatitudeMin.Text) Then
                    MessageBox.Show(My.Resources.Messages.MustNumeric, "Coordinates",
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If

                ' Degrees must be 0–90, and 90 is only allowed with zero minutes. So 90° 0'
                ' passes, while 90° 0.5' gets the 0–90 message.
                If CInt(DMMtxtLatitudeDeg.Text) < 0 Or CInt(DMMtxtLatitudeDeg.Text) > 90 Or
                   (CInt(DMMtxtLatitudeDeg.Text) = 90 And CDbl(DMMtxtLatitudeMin.Text) > 0) Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "90"), "Coordinates",
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If

                ' Minutes may be fractional but must be below 60; 59.999 passes and 60 fails.
                If CDbl(DMMtxtLatitudeMin.Text) < 0 Or CDbl(DMMtxtLatitudeMin.Text) >= 60 Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "<60"), "Coordinates",
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If

            Case CoordinateLat.TabCoordinate.DMS

                ' Same blank rule as DMM: all three boxes must be empty before the other tabs are
                ' cleared.
                If DMStxtLatitudeDeg.Text = "" And DMStxtLatitudeMin.Text = "" And DMStxtLatitudeSec.Text = "" Then
                    BlankDeg()
                    BlankDMM()
                    BlankRad()
                    Return True
                End If
                ' Filling empty boxes with "0" lets a user type only degrees and seconds, for
                ' example 10° _ 5" becomes 10° 0' 5".
                If DMStxtLatitudeDeg.Text = "" Then DMStxtLatitudeDeg.Text = "0"
                If DMStxtLatitudeMin.Text = "" Then DMStxtLatitudeMin.Text = "0"
                If DMStxtLatitudeSec.Text = "" Then DMStxtLatitudeSec.Text = "0"
                If Not IsNumeric(DMStxtLatitudeDeg.Text) Or
                   Not IsNumeric(DMStxtLatitudeMin.Text) Or
                   Not IsNumeric(DMStxtLatitudeSec.Text) Then
                    MessageBox.Show(My.Resources.Messages.MustNumeric, "Coordinates",
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If

                If CInt(DMStxtLatitudeDeg.Text) < 0 Or CInt(DMStxtLatitudeDeg.Text) > 90 Or
                   (CInt(DMStxtLatitudeDeg.Text) = 90 And
                    (CDbl(DMStxtLatitudeMin.Text) > 0 Or CDbl(DMStxtLatitudeSec.Text) > 0)) Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "90"), "Coordinates",
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If
                ' DMS minutes must be a whole number from 0 to 59. The Truncate comparison rejects
                ' 12.5 before CInt could round it to 12.
                If CDbl(DMStxtLatitudeMin.Text) <> Math.Truncate(CDbl(DMStxtLatitudeMin.Text)) Or CInt(DMStxtLatitudeMin.Text) < 0 Or CInt(DMStxtLatitudeMin.Text) > 59 Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "59"), "Coordinates",
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If
                ' Seconds may be fractional up to, but not including, 60.
                If CDbl(DMStxtLatitudeSec.Text) < 0 Or CDbl(DMStxtLatitudeSec.Text) >= 60 Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "<60"), "Coordinates",
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If

            Case CoordinateLat.TabCoordinate.Rad

                ' Radians have no combo to reset, so blank means only the text box is empty.
                If RadtxtLatitudeRad.Text = "" Then
                    BlankDeg()
                    BlankDMM()
                    BlankDMS()
                    Return True
                End If

                If RadtxtLatitudeRad.Text = "" Then
                    RadtxtLatitudeRad.Text = "0"
                End If
                If Not IsNumeric(RadtxtLatitudeRad.Text) Then
                    MessageBox.Show(My.Resources.Messages.MustNumeric, "Coordinates",
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If
                ' The limits are ±π/2 rounded to mDecimalRad digits, the same rounding
                ' PerformConversions applies to the radian text. With 15 digits the bound is
                ' 1.570796326794897, which lies just above π/2. A radian value already rounded by
                ' this control therefore still passes.
                If CDbl(RadtxtLatitudeRad.Text) < Math.Round(-Math.PI / 2, mDecimalRad) Or
                   CDbl(RadtxtLatitudeRad.Text) > Math.Round(Math.PI / 2, mDecimalRad) Then
                    MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "-pi/2").Replace("{1}", "pi/2"), "Coordinates",
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If

        End Select

        ' Reached by every tab whose checks all pass.
        Return True

    End Function

    Public Sub ResetAll()
        ' Clears all four tabs but leaves mSelTab and the selected page unchanged.
        BlankDeg()
        BlankDMM()
        BlankDMS()
        BlankRad()
    End Sub

    ''' <summary>
    '''     Perform coordinates conversions
    ''' </summary>
    ''' <param name="SelectedTab">Selected Tab To Convert</param>
    ''' <remarks>
    '''    0 = Deg
    '''    1 = DMM
    '''    2 = DMS
    '''    3 = Rad
    ''' </remarks>
    Public Sub PerformConversions(ByVal SelectedTab As Integer)

        ' Variabili che conterranno i valori convertiti
        Dim valDeg As Double
        ' Radians are the hub: the first Select Case turns the source tab into radian text, and
        ' the steps after it rebuild every other tab from that text. When the source is empty, the
        ' method clears the other tabs and exits before the final rounding, which would otherwise
        ' run CDbl on an empty string.
        Dim valDMM As Coordinates.CoordDMM
        Dim valDMS As Coordinates.CoordDMS

        Select Case SelectedTab

            Case CoordinateLat.TabCoordinate.Deg
                ' Svuota tutto
                If DegtxtLatitudeDeg.Text = "" Then
                    BlankDMM()
                    BlankDMS()
                    BlankRad()
                    Exit Sub
                Else
                    ' The unsigned box and the combo are merged into one signed value before
                    ' conversion, so "45" with S goes in as -45.
                    Me.RadtxtLatitudeRad.Text =
                        Functions.DegToRad(
                            CDbl(DegtxtLatitudeDeg.Text) * CDbl(IIf(DegcboLatitudeNS.Text = "S", -1, 1))
                        ).ToString
                End If

            Case CoordinateLat.TabCoordinate.DMM
                ' Svuota tutto
                If DMMtxtLatitudeDeg.Text = "" And DMMtxtLatitudeMin.Text = "" Then
                    BlankDeg()
                    BlankDMS()
                    BlankRad()
                    Exit Sub
                Else
                    ' The hemisphere is passed separately as ±1 together with the unsigned degrees
                    ' and minutes, so S 0° 30' keeps its south sign even though the degree field
                    ' is 0.
                    Me.RadtxtLatitudeRad.Text =
                        Functions.DmmToRad(
                            New Coordinates.CoordDMM _
                                (IIf(DMMcboLatitudeNS.Text = "S", -1, 1),
                                CInt(DMMtxtLatitudeDeg.Text),
                                CDbl(DMMtxtLatitudeMin.Text))
                        ).ToString
                End If

            Case CoordinateLat.TabCoordinate.DMS
                ' Svuota tutto
                If DMStxtLatitudeDeg.Text = "" And
                   DMStxtLatitudeMin.Text = "" And
                   DMStxtLatitudeSec.Text = "" Then
                    BlankDeg()
                    BlankDMM()
                    BlankRad()
                    Exit Sub
                Else
                    ' Minutes go in through CInt; ValidateFields has already made sure they are
                    ' whole, so no rounding happens here.
                    Me.RadtxtLatitudeRad.Text =
                        Functions.DmsToRad(
                            New Coordinates.CoordDMS(
                                IIf(DMScboLatitudeNS.Text = "S",
                                    -1,
                                    1),
                                CInt(DMStxtLatitudeDeg.Text),
                                CInt(DMStxtLatitudeMin.Text),
                                CDbl(DMStxtLatitudeSec.Text)
                            )
                        ).ToString
                End If

            ' The radian text is already the hub value, so nothing is converted at this stage.
            ' Only the derived tabs and the final rounding follow.
            Case CoordinateLat.TabCoordinate.Rad
                ' Svuota tutto
                If RadtxtLatitudeRad.Text = "" Then
                    BlankDeg()
                    BlankDMM()
                    BlankDMS()
                    Exit Sub
                End If

        End Select

        ' Each target tab has its own Try, so a conversion that throws clears only that tab and
        ' still lets the others be filled.
        If Not (SelectedTab = CoordinateLat.TabCoordinate.Deg) Then
            Try
                'Conversione rad --> Deg
                valDeg = Functions.RadToDeg(CDbl(RadtxtLatitudeRad.Text))
                ' The value is rounded to mDecimalDeg digits and shown unsigned. The sign on the
                ' next line comes from the unrounded valDeg.
                DegtxtLatitudeDeg.Text = Math.Abs(Math.Round(valDeg, mDecimalDeg)).ToString
                DegcboLatitudeNS.Text =
                    IIf(valDeg < 0,
                        "S",
                        "N")
            Catch ExGeneric As Exception
                BlankDeg()
            End Try
        End If

        If Not (SelectedTab = CoordinateLat.TabCoordinate.DMM) Then
            Try
                'Conversione rad --> DMM
                valDMM = Functions.RadToDmm(CDbl(RadtxtLatitudeRad.Text), mDecimalMin)
                ' mDecimalMin is passed to RadToDmm and is also applied again here when the
                ' minutes are displayed. Degrees are shown unsigned.
                DMMtxtLatitudeDeg.Text = Math.Abs(valDMM.Degree).ToString
                DMMtxtLatitudeMin.Text = Math.Round(valDMM.Minutes, mDecimalMin).ToString
                ' The hemisphere is taken from Sign, not from Degree, because the degree can be 0
                ' for a southern value under one degree.
                DMMcboLatitudeNS.Text =
                    IIf(valDMM.Sign < 0,
                        "S",
                        "N")
            Catch ExGeneric As Exception
                BlankDMM()
            End Try
        End If

        ' After this block the radian text itself is rounded to mDecimalRad digits, even when
        ' radians were the source. That makes the radian tab agree with the precision the other
        ' tabs were built from.
        If Not (SelectedTab = CoordinateLat.TabCoordinate.DMS) Then
            Try
                'Conversione rad --> DMS
                valDMS = Functions.RadToDms(CDbl(RadtxtLatitudeRad.Text), mDecimalSec)
                DMStxtLatitudeDeg.Text = Math.Abs(valDMS.Degree).ToString
                ' Minutes are shown as given, with no rounding; only the seconds are rounded to
                ' mDecimalSec.
                DMStxtLatitudeMin.Text = valDMS.Minutes.ToString
                DMStxtLatitudeSec.Text = Math.Round(valDMS.Seconds, mDecimalSec).ToString
                DMScboLatitudeNS.Text =
                    IIf(valDMS.Sign < 0,
                        "S",
                        "N")
            Catch ExGeneric As Exception
                BlankDMS()
            End Try
        End If

        'Conversione rad --> Rad (L'ho messo per far rispettare i decimali)
        RadtxtLatitudeRad.Text = Math.Round(CDbl(RadtxtLatitudeRad.Text), mDecimalRad).ToString
    End Sub

    ''' <summary>
    '''     Svuota i campi Gradi
    ''' </summary>
    Private Sub BlankDeg()
        ' N is the neutral hemisphere, so a cleared tab reads the same as a freshly initialised
        ' one.
        DegtxtLatitudeDeg.Text = ""
        DegcboLatitudeNS.Text = "N"
    End Sub

    ''' <summary>
    '''     Svuota i campi Gradi Minuti Millesimali
    ''' </summary>
    Private Sub BlankDMM()
        DMMtxtLatitudeDeg.Text = ""
        DMMtxtLatitudeMin.Text = ""
        DMMcboLatitudeNS.Text = "N"
    End Sub

    ''' <summary>
    '''     Svuota i campi Gradi Minuti Secondi
    ''' </summary>
    Private Sub BlankDMS()
        DMStxtLatitudeDeg.Text = ""
        DMStxtLatitudeMin.Text = ""
        DMStxtLatitudeSec.Text = ""
        DMScboLatitudeNS.Text = "N"
    End Sub

    ''' <summary>
    '''     Svuota i campi Radianti
    ''' </summary>
    Private Sub BlankRad()
        ' The radian tab has no hemisphere combo, so only the text is cleared.
        RadtxtLatitudeRad.Text = ""
    End Sub

    ''' <summary>
    '''     Nasconde una tab
    ''' </summary>
    ''' <param name="tp">Tab da nascondere</param>
    Private Sub HideTabPage(ByVal tp As TabPage)

        ' The Contains check makes repeated hides harmless. After a removal, page positions no
        ' longer line up with TabCoordinate, which the tab events and the Select Case blocks rely
        ' on.
        If TabControl1.TabPages.Contains(tp) Then
            TabControl1.TabPages.Remove(tp)
        End If

    End Sub

    ''' <summary>
    '''     Mostra una tab
    ''' </summary>
    ''' <param name="tp">Tab da mostrare</param>
    Private Sub ShowTabPage(ByVal tp As TabPage)

        ' With no position given, the page is appended after the pages currently shown.
        Me.ShowTabPage(tp, TabControl1.TabPages.Count)

    End Sub

    ''' <summary>
    '''     Mostra una tab
    ''' </summary>
    ''' <param name="tp">Tab da mostrare</param>
    ''' <param name="index">Posizione</param>
    Private Sub ShowTabPage(ByVal tp As TabPage, ByVal index As Integer)

        ' A page that is already present is left where it is, so a page can't be added twice.
        If TabControl1.TabPages.Contains(tp) Then
            'Do nothing..tab page is already shown
        Else
            ' index is a position among the pages currently shown, not a TabCoordinate value.
            TabControl1.TabPages.Insert(index, tp)
        End If

    End Sub

#End Region

End Class
