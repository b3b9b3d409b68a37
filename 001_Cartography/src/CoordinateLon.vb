''' <summary>
''' A longitude entry control that shows the same value on four tabs: decimal degrees, degrees with
''' decimal minutes, degrees-minutes-seconds, and radians. An empty text box stands for "no value";
''' the typed properties report it as Double.MinValue or Integer.MinValue and accept those same
''' values to clear a field. When the user leaves a tab, Deselecting runs ValidateFields on that tab
''' and cancels the switch if it fails. Selecting then runs PerformConversions, which turns the tab
''' just left into radian text and rebuilds every other tab from that radian text. mSelTab records
''' which tab is being left, so the two handlers agree on the source tab.
''' </summary>
Public Class CoordinateLon

#Region "Declaration"

    ''' <summary>
    ''' The values match the tab indices that ValidateFields, PerformConversions and TabSelected
    ''' work with: 0 degrees, 1 DMM, 2 DMS, 3 radians.
    ''' </summary>
    Public Enum TabCoordinate
        Deg = 0
        DMM = 1
        DMS = 2
        Rad = 3
    End Enum

    ''' <summary>
    ''' Index of the tab whose fields are the current source of truth; it is updated only in the
    ''' Selecting handler, so during a switch it still names the tab being left.
    ''' </summary>
    Dim mSelTab As Integer = 0

    Dim mOnlyRead As Boolean = False
    ''' <summary>
    ''' Digit counts passed to Math.Round when the converted text is written; for example, with 6,
    ''' -12.3456789 degrees is shown as 12.345679 with W.
    ''' </summary>
    Dim mDecimalDeg As Integer = 6
    Dim mDecimalMin As Integer = 3
    Dim mDecimalSec As Integer = 1
    Dim mDecimalRad As Integer = 15
    Dim mDecimalAlt As Integer = 1

#End Region

#Region "Method"

#Region "Public"

    ''' <summary>
    ''' InitializeMyComponent must run after InitializeComponent, because it fills combo boxes that
    ''' the designer code creates.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        InitializeMyComponent()
    End Sub

    ''' <summary>
    ''' Reads and writes the control's own index rather than mSelTab, so a value set here goes
    ''' through the same tab events that a user click does.
    ''' </summary>
    Public Property TabSelected() As Integer
        Get
            Return TabControl1.SelectedIndex
        End Get
        Set(ByVal value As Integer)
            TabControl1.SelectedIndex = value
        End Set
    End Property

    ''' <summary>Get or Set Control On Read</summary>
    Public Property OnlyRead() As Boolean
        Get
            Return mOnlyRead
        End Get
        Set(ByVal Value As Boolean)
            ' Only the editable parts are locked; the tab control stays usable, so a read-only
            ' control can still switch between formats.
            mOnlyRead = Value
            DegtxtLongitudeDeg.ReadOnly = mOnlyRead
            DegcboLongitudeEW.Enabled = Not mOnlyRead
            DMMtxtLongitudeDeg.ReadOnly = mOnlyRead
            DMMtxtLongitudeMin.ReadOnly = mOnlyRead
            DMMcboLongitudeEW.Enabled = Not mOnlyRead
            DMStxtLongitudeDeg.ReadOnly = mOnlyRead
            DMStxtLongitudeMin.ReadOnly = mOnlyRead
            DMStxtLongitudeSec.ReadOnly = mOnlyRead
            DMScboLongitudeEW.Enabled = Not mOnlyRead
            ' The radian tab has no E/W box because its text carries its own sign.
            RadtxtLongitudeRad.ReadOnly = mOnlyRead

        End Set
    End Property

#Region "Decimali"

    ''' <summary>Get or Set number of decimal for degree</summary>
    Public Property DecimalDeg() As Integer
        Get
            Return mDecimalDeg
        End Get
        Set(ByVal Value As Integer)
            mDecimalDeg = Value
        End Set
    End Property

    ''' <summary>Get or Set number of decimal for minutes</summary>
    Public Property DecimalMin() As Integer
        Get
            Return mDecimalMin
        End Get
        Set(ByVal Value As Integer)
            mDecimalMin = Value
        End Set
    End Property

    ''' <summary>Get or Set number of decimal for seconds</summary>
    Public Property DecimalSec() As Integer
        Get
            Return mDecimalSec
        End Get
        Set(ByVal Value As Integer)
            mDecimalSec = Value
        End Set
    End Property

    ''' <summary>Get or Set number of decimal for radians</summary>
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

#End Region

#Region "Getters-Setters"

    ''' <summary>
    ''' The value is signed: W gives a negative result and E a positive one; an empty box is
    ''' reported as Double.MinValue.
    ''' </summary>
    Public Property LongitudeDeg() As Double
        Get
            If DegtxtLongitudeDeg.Text = "" Then
                Return Double.MinValue
            Else
                ' For example, text 12.5 with W gives -12.5; CDbl reads the text with the current
                ' culture, the same culture that ToString uses when writing it.
                Return CDbl(DegtxtLongitudeDeg.Text) * CDbl(IIf(DegcboLongitudeEW.Text = "W", -1, 1))
            End If
        End Get
        Set(ByVal value As Double)
            ' Double.MinValue is the "empty" marker; it clears the text and resets the hemisphere
            ' to E.
            If value = Double.MinValue Then
                DegtxtLongitudeDeg.Text = ""
                DegcboLongitudeEW.Text = "E"
            Else
                If value < 0 Then
                    DegcboLongitudeEW.Text = "W"
                Else
                    DegcboLongitudeEW.Text = "E"
                End If
                ' The text always holds the magnitude, and the sign lives only in the combo box,
                ' so -12.5 is written as 12.5 with W.
                DegtxtLongitudeDeg.Text = Math.Abs(value).ToString
            End If
        End Set
    End Property

    ''' <summary>
    ''' The W sign is applied to the first field that is not zero, so W 0° 30' reads as 0 and -30.
    ''' </summary>
    Public Property LongitudeDMMDeg() As Integer
        Get
            If DMMtxtLongitudeDeg.Text = "" Then
                Return Integer.MinValue
            Else
                Return CInt(DMMtxtLongitudeDeg.Text) * CInt(IIf(DMMcboLongitudeEW.Text = "W", -1, 1))
            End If
        End Get
        Set(ByVal value As Integer)
            ' The degree setter always writes E or W, so set degrees before minutes: for 0°30' W,
            ' setting degrees to 0 writes E and then minutes -30 switches it to W, whereas the
            ' reverse order would end on E.
            If value = Integer.MinValue Then
                DMMcboLongitudeEW.Text = "E"
                DMMtxtLongitudeDeg.Text = ""
            Else
                If value < 0 Then
                    DMMcboLongitudeEW.Text = "W"
                Else
                    DMMcboLongitudeEW.Text = "E"
                End If
                DMMtxtLongitudeDeg.Text = Math.Abs(value).ToString
            End If
        End Set
    End Property

    ''' <summary>
    ''' Signed only when the degrees are 0; otherwise the hemisphere is read through LongitudeDMMDeg.
    ''' </summary>
    Public Property LongitudeDMMMin() As Double
        Get
            If DMMtxtLongitudeMin.Text = "" Then
                Return Double.MinValue
            Else
                ' Calls the degree getter to find the case; for 0 and 30 with W it returns -30,
                ' while for 10 and 30 with W it returns 30, because the degree getter already
                ' gives -10.
                Return CDbl(DMMtxtLongitudeMin.Text) * CInt(IIf(LongitudeDMMDeg = 0 And DMMcboLongitudeEW.Text = "W", -1, 1))
            End If
        End Get
        Set(ByVal value As Double)
            If value = Double.MinValue Then
                DMMtxtLongitudeMin.Text = ""
            Else
                ' A non-negative value leaves the hemisphere unchanged, so minutes alone never
                ' turn W back to E.
                If value < 0 Then DMMcboLongitudeEW.Text = "W"
                DMMtxtLongitudeMin.Text = Math.Abs(value).ToString
            End If
        End Set
    End Property

    Public Property LongitudeDMSDeg() As Integer
        Get
            If DMStxtLongitudeDeg.Text = "" Then
                Return Integer.MinValue
            Else
                ' Works like LongitudeDMMDeg for the DMS tab: an empty box reads as
                ' Integer.MinValue and the W sign goes on the degrees.
                Return CInt(DMStxtLongitudeDeg.Text) * CInt(IIf(DMScboLongitudeEW.Text = "W", -1, 1))
            End If
        End Get
        Set(ByVal value As Integer)
            If value = Integer.MinValue Then
                DMStxtLongitudeDeg.Text = ""
                DMScboLongitudeEW.Text = "E"
            Else
                If value < 0 Then
                    DMScboLongitudeEW.Text = "W"
                Else
                    DMScboLongitudeEW.Text = "E"
                End If
                DMStxtLongitudeDeg.Text = Math.Abs(value).ToString
            End If
        End Set
    End Property

    Public Property LongitudeDMSMin() As Integer
        Get
            If DMStxtLongitudeMin.Text = "" Then
                Return Integer.MinValue
            Else
                ' Minutes carry the sign only when the degrees read 0; for example, 0° 5' W gives
                ' -5.
                Return CInt(DMStxtLongitudeMin.Text) * CInt(IIf(LongitudeDMSDeg = 0 And DMScboLongitudeEW.Text = "W", -1, 1))
            End If
        End Get
        Set(ByVal value As Integer)
            If value = Integer.MinValue Then
                DMStxtLongitudeMin.Text = ""
            Else
                ' As with the DMM minutes, set the DMS degrees first, since that setter overwrites
                ' the hemisphere.
                If value < 0 Then DMScboLongitudeEW.Text = "W"
                DMStxtLongitudeMin.Text = Math.Abs(value).ToString
            End If
        End Set
    End Property

    Public Property LongitudeDMSSec() As Double
        Get
            If DMStxtLongitudeSec.Text = "" Then
                Return Double.MinValue
            Else
                ' Seconds are negative only when both higher fields read 0; for example, 0° 0' 15"
                ' W gives -15, while 0° 1' 15" W gives 15 because the minutes already carry the
                ' sign.
                Return CDbl(DMStxtLongitudeSec.Text) * CInt(IIf(LongitudeDMSDeg = 0 And LongitudeDMSMin = 0 And DMScboLongitudeEW.Text = "W", -1, 1))
            End If
        End Get
        Set(ByVal value As Double)
            If value = Double.MinValue Then
                DMStxtLongitudeSec.Text = ""
            Else
                If value < 0 Then DMScboLongitudeEW.Text = "W"
                DMStxtLongitudeSec.Text = Math.Abs(value).ToString
            End If
        End Set
    End Property

    Public Property LongitudeRad() As Double
        Get
            If RadtxtLongitudeRad.Text = "" Then
                Return Double.MinValue
            Else
                ' Radians carry their own sign and have no hemisphere box; an empty box reads as
                ' Double.MinValue.
                Return CDbl(RadtxtLongitudeRad.Text)
            End If
        End Get
        Set(ByVal value As Double)
            If value = Double.MinValue Then
                RadtxtLongitudeRad.Text = ""
            Else
                ' Written without rounding; PerformConversions rounds the radian text to
                ' mDecimalRad only after a tab switch.
                RadtxtLongitudeRad.Text = value.ToString
            End If
        End Set
    End Property

#End Region

#End Region

#Region "Private"

    ''' <summary>
    ''' Each hemisphere box gets the entries E and W and starts on E, the same default that the
    ''' Blank helpers restore.
    ''' </summary>
    Public Sub InitializeMyComponent()
        DegcboLongitudeEW.Items.Add("E")
        DegcboLongitudeEW.Items.Add("W")

        DMMcboLongitudeEW.Items.Add("E")
        DMMcboLongitudeEW.Items.Add("W")

        DMScboLongitudeEW.Items.Add("E")
        DMScboLongitudeEW.Items.Add("W")

        DegcboLongitudeEW.Text = "E"
        DMMcboLongitudeEW.Text = "E"
        DMScboLongitudeEW.Text = "E"

        ' mSelTab is still 0 at this point, so the control opens on the decimal-degree tab.
        TabControl1.SelectedIndex = mSelTab

    End Sub

    ''' <summary>
    ''' Cancelling here keeps the user on a tab whose fields fail validation, so PerformConversions
    ''' never parses bad text from that tab.
    ''' </summary>
    Private Sub TabControl1_Deselecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles TabControl1.Deselecting

        If ValidateFields(mSelTab) = False Then
            e.Cancel = True
        End If
    End Sub

    Private Sub TabControl1_Selecting(ByVal sender As Object, ByVal e As TabControlCancelEventArgs) Handles TabControl1.Selecting

        ' Runs before mSelTab is updated, so the tab just left is converted into all the others;
        ' after that, mSelTab takes the control's current index for the next Deselecting.
        PerformConversions(mSelTab)
        mSelTab = TabControl1.SelectedIndex

    End Sub

    ''' <summary>Validate the selected Tab's fields </summary>
    Public Function ValidateFields(ByVal SelectedTab As Integer) As Boolean
        ' The return value starts as True, and only the error branches set it to False; the
        ' all-empty branches exit early and still return True.
        ValidateFields = True

        Select Case SelectedTab

            Case 0
                ' An empty source tab is valid: the other tabs are cleared so that no stale value
                ' remains in any format.
                If DegtxtLongitudeDeg.Text = "" Then BlankDMM() : BlankDMS() : BlankRad() : Exit Function

                If DegtxtLongitudeDeg.Text = "" Then DegtxtLongitudeDeg.Text = "0"
                If Not IsNumeric(DegtxtLongitudeDeg.Text) Then MessageBox.Show(My.Resources.Messages.MustNumeric, "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Error) : ValidateFields = False : Exit Function
                If CDbl(DegtxtLongitudeDeg.Text) < 0 Or CDbl(DegtxtLongitudeDeg.Text) > 180 Then MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "180"), "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Error) : ValidateFields = False : Exit Function
            Case 1
                If DMMtxtLongitudeDeg.Text = "" And DMMtxtLongitudeMin.Text = "" Then BlankDeg() : BlankDMS() : BlankRad() : Exit Function

                ' Partly filled tabs are completed with zeros before the numeric checks, so
                ' degrees alone, such as 45 with empty minutes, pass as 45° 0'.
                If DMMtxtLongitudeDeg.Text = "" Then DMMtxtLongitudeDeg.Text = "0"
                If DMMtxtLongitudeMin.Text = "" Then DMMtxtLongitudeMin.Text = "0"
                If Not IsNumeric(DMMtxtLongitudeDeg.Text) Or Not IsNumeric(DMMtxtLongitudeMin.Text) Then MessageBox.Show(My.Resources.Messages.MustNumeric, "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Error) : ValidateFields = False : Exit Function
                If CInt(DMMtxtLongitudeDeg.Text) < 0 Or CInt(DMMtxtLongitudeDeg.Text) > 180 Then MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "180"), "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Error) : ValidateFields = False : Exit Function
                ' Minutes must be in [0, 60): 59.999 is accepted and 60 is rejected; the message
                ' placeholders {0} and {1} are filled with the bounds.
                If CDbl(DMMtxtLongitudeMin.Text) < 0 Or CDbl(DMMtxtLongitudeMin.Text) >= 60 Then MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "<60"), "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Error) : ValidateFields = False : Exit Function
                ' 180 is the largest longitude, so 180° may have no minutes; for example, 180°
                ' 0.5' is rejected.
                If CInt(DMMtxtLongitudeDeg.Text) = 180 And CDbl(DMMtxtLongitudeMin.Text) > 0 Then MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "180"), "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Error) : ValidateFields = False : Exit Function
            Case 2
                If DMStxtLongitudeDeg.Text = "" And DMStxtLongitudeMin.Text = "" And DMStxtLongitudeSec.Text = "" Then BlankDeg() : BlankDMM() : BlankRad() : Exit Function

                If DMStxtLongitudeDeg.Text = "" Then DMStxtLongitudeDeg.Text = "0"
                If DMStxtLongitudeMin.Text = "" Then DMStxtLongitudeMin.Text = "0"
                If DMStxtLongitudeSec.Text = "" Then DMStxtLongitudeSec.Text = "0"
                If Not IsNumeric(DMStxtLongitudeDeg.Text) Or Not IsNumeric(DMStxtLongitudeMin.Text) Or Not IsNumeric(DMStxtLongitudeSec.Text) Then MessageBox.Show(My.Resources.Messages.MustNumeric, "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Error) : ValidateFields = False : Exit Function
                If CInt(DMStxtLongitudeDeg.Text) < 0 Or CInt(DMStxtLongitudeDeg.Text) > 180 Then MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "180"), "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Error) : ValidateFields = False : Exit Function
                ' DMS minutes must be whole numbers from 0 to 59; a value such as 12.5 fails the
                ' comparison with its truncated value.
                If CDbl(DMStxtLongitudeMin.Text) <> Math.Truncate(CDbl(DMStxtLongitudeMin.Text)) Or CInt(DMStxtLongitudeMin.Text) < 0 Or CInt(DMStxtLongitudeMin.Text) > 59 Then MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "59"), "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Error) : ValidateFields = False : Exit Function
                If CDbl(DMStxtLongitudeSec.Text) < 0 Or CDbl(DMStxtLongitudeSec.Text) >= 60 Then MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "<60"), "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Error) : ValidateFields = False : Exit Function
                ' Same 180° ceiling as the DMM tab, checked on both minutes and seconds.
                If CInt(DMStxtLongitudeDeg.Text) = 180 And (CInt(DMStxtLongitudeMin.Text) > 0 Or CDbl(DMStxtLongitudeSec.Text) > 0) Then MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "0").Replace("{1}", "180"), "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Error) : ValidateFields = False : Exit Function
            Case 3
                If RadtxtLongitudeRad.Text = "" Then BlankDeg() : BlankDMM() : BlankDMS() : Exit Function
                If RadtxtLongitudeRad.Text = "" Then RadtxtLongitudeRad.Text = "0"
                If Not IsNumeric(RadtxtLongitudeRad.Text) Then MessageBox.Show(My.Resources.Messages.MustNumeric, "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Error) : ValidateFields = False : Exit Function
                ' The limits are ±π rounded to mDecimalRad digits, so radian text rounded to that
                ' many digits still passes; with 3 digits the bound is 3.142, and 3.1416 is
                ' accepted.
                If CDbl(RadtxtLongitudeRad.Text) < Math.Round(-System.Math.PI, mDecimalRad) Or CDbl(RadtxtLongitudeRad.Text) > Math.Round(System.Math.PI, mDecimalRad) Then MessageBox.Show(My.Resources.Messages.RangeValue.Replace("{0}", "-pi").Replace("{1}", "pi"), "Coordinates", MessageBoxButtons.OK, MessageBoxIcon.Error) : ValidateFields = False : Exit Function

        End Select

        Return ValidateFields

    End Function

    ''' <summary>
    ''' Clears all four tabs and resets every hemisphere to E; mSelTab and the selected tab stay
    ''' unchanged.
    ''' </summary>
    Public Sub ResetAll()

        BlankDeg()
        BlankDMM()
        BlankDMS()
        BlankRad()

    End Sub


    ''' <summary>
    ''' Radian text is the common step: the source tab is first written as radians (tab 3 already
    ''' holds them), and each other tab is then rebuilt from that text.
    ''' </summary>
    Public Sub PerformConversions(ByVal SelectedTab As Integer)

        Dim Deg As Double
        Dim DMM As Coordinates.CoordDMM
        Dim DMS As Coordinates.CoordDMS

        Select Case SelectedTab
            Case 0
                If DegtxtLongitudeDeg.Text = "" Then BlankDMM() : BlankDMS() : BlankRad() : Exit Sub
                ' The hemisphere becomes the sign of the degree value before conversion; for
                ' example, 90 with W is passed as -90.
                RadtxtLongitudeRad.Text = Functions.DegToRad(CDbl(DegtxtLongitudeDeg.Text) * CDbl(IIf(DegcboLongitudeEW.Text = "W", -1, 1))).ToString
            Case 1
                If DMMtxtLongitudeDeg.Text = "" And DMMtxtLongitudeMin.Text = "" Then BlankDeg() : BlankDMS() : BlankRad() : Exit Sub
                ' The hemisphere is passed as a separate ±1 value, and the degree and minute text
                ' is passed unsigned.
                RadtxtLongitudeRad.Text = Functions.DmmToRad(New Coordinates.CoordDMM(CInt(IIf(DMMcboLongitudeEW.Text = "W", -1, 1)), CInt(DMMtxtLongitudeDeg.Text), CDbl(DMMtxtLongitudeMin.Text))).ToString
            Case 2
                If DMStxtLongitudeDeg.Text = "" And DMStxtLongitudeMin.Text = "" And DMStxtLongitudeSec.Text = "" Then BlankDeg() : BlankDMM() : BlankRad() : Exit Sub
                RadtxtLongitudeRad.Text = Functions.DmsToRad(New Coordinates.CoordDMS(CInt(IIf(DMScboLongitudeEW.Text = "W", -1, 1)), CInt(DMStxtLongitudeDeg.Text), CInt(DMStxtLongitudeMin.Text), CDbl(DMStxtLongitudeSec.Text))).ToString
            Case 3
                ' Tab 3 needs no first step, because its own text is the radian value that the
                ' code below reads.
                If RadtxtLongitudeRad.Text = "" Then BlankDeg() : BlankDMM() : BlankDMS() : Exit Sub
        End Select

        ' Each rebuild is wrapped in its own Try, so a conversion that fails clears only that tab
        ' and leaves the others filled.
        If SelectedTab <> 0 Then
            Try
                Deg = Functions.RadToDeg(CDbl(RadtxtLongitudeRad.Text))
                ' The magnitude is rounded to mDecimalDeg digits, and the sign is moved into the
                ' E/W box.
                DegtxtLongitudeDeg.Text = Math.Abs(Math.Round(Deg, mDecimalDeg)).ToString
                DegcboLongitudeEW.Text = CStr(IIf(Deg < 0, "W", "E"))
            Catch ex As Exception
                BlankDeg()
            End Try
        End If

        If SelectedTab <> 1 Then
            Try
                ' mDecimalMin is passed to the conversion and used again when the minutes are
                ' displayed.
                DMM = Functions.RadToDmm(CDbl(RadtxtLongitudeRad.Text), mDecimalMin)
                DMMtxtLongitudeDeg.Text = Math.Abs(DMM.Degree).ToString
                DMMtxtLongitudeMin.Text = Math.Round(DMM.Minutes, mDecimalMin).ToString
                DMMcboLongitudeEW.Text = CStr(IIf(DMM.Sign < 0, "W", "E"))
            Catch ex As Exception
                BlankDMM()
            End Try
        End If

        If SelectedTab <> 2 Then
            Try
                ' The DMS minutes come from the conversion result unrounded; only the seconds are
                ' rounded, to mDecimalSec digits.
                DMS = Functions.RadToDms(CDbl(RadtxtLongitudeRad.Text), mDecimalSec)
                DMStxtLongitudeDeg.Text = Math.Abs(DMS.Degree).ToString
                DMStxtLongitudeMin.Text = DMS.Minutes.ToString
                DMStxtLongitudeSec.Text = Math.Round(DMS.Seconds, mDecimalSec).ToString
                DMScboLongitudeEW.Text = CStr(IIf(DMS.Sign < 0, "W", "E"))
            Catch ex As Exception
                BlankDMS()
            End Try
        End If

        ' Done last, so the other tabs are derived from the unrounded radian text; after this step
        ' the radian box shows at most mDecimalRad digits.
        RadtxtLongitudeRad.Text = Math.Round(CDbl(RadtxtLongitudeRad.Text), mDecimalRad).ToString

    End Sub


    ''' <summary>
    ''' Clearing also resets the hemisphere to E, which is the state that the typed setters produce
    ''' for the empty markers.
    ''' </summary>
    Private Sub BlankDeg()
        DegtxtLongitudeDeg.Text = ""
        DegcboLongitudeEW.Text = "E"
    End Sub
    Private Sub BlankDMM()
        DMMtxtLongitudeDeg.Text = ""
        DMMtxtLongitudeMin.Text = ""
        DMMcboLongitudeEW.Text = "E"
    End Sub
    Private Sub BlankDMS()
        DMStxtLongitudeDeg.Text = ""
        DMStxtLongitudeMin.Text = ""
        DMStxtLongitudeSec.Text = ""
        DMScboLongitudeEW.Text = "E"
    End Sub
    Private Sub BlankRad()
        RadtxtLongitudeRad.Text = ""
    End Sub

    ''' <summary>
    ''' The Contains check makes hiding a tab that is already hidden do nothing.
    ''' </summary>
    Private Sub HideTabPage(ByVal tp As TabPage)
        If TabControl1.TabPages.Contains(tp) = True Then
            TabControl1.TabPages.Remove(tp)
        End If
    End Sub

    Private Sub ShowTabPage(ByVal tp As TabPage)
        ' With no index given, the page is appended after the last visible tab.
        ShowTabPage(tp, TabControl1.TabPages.Count)
    End Sub

    Private Sub ShowTabPage(ByVal tp As TabPage, ByVal index As Integer)
        If TabControl1.TabPages.Contains(tp) = True Then
            Exit Sub
        Else
            ' A page that is already shown is never inserted twice; index must be from 0 to the
            ' current page count.
            TabControl1.TabPages.Insert(index, tp)
        End If
    End Sub

#End Region

#End Region

End Class
