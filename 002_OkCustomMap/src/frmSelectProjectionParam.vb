' Lets the user edit the numeric parameters of the projection held in App.gTmpProjection, and
' hands them back through that shared object. On load, the form looks up the projection's catalog
' entry by name and fills its text boxes and coordinate controls from App.gTmpProjection. It
' relabels the centre fields to suit the projection family and hides each parameter the catalog
' entry marks as unused, resetting it to a neutral value. Accept runs ControlliOK, which fills
' blanks, checks formats and ranges and applies projection-specific rules; it then writes the
' values back and sets App.gTmpOperation to Confirm, while Cancel only sets it to Cancel. Any
' exception is reported through App.FatalError and ends the program.
Imports WinForm
Imports Cartography

''' <summary>
''' Keeps the catalog entry for the chosen projection in tmpProjection, whose fields decide which
''' controls are shown. The values being edited live in the shared App.gTmpProjection, not in this
''' form.
''' </summary>
Friend Class frmSelectProjectionParam
    Inherits WinForm.FormPlus

    '--- variables
    Private tmpProjection As XsdProjections.projectionType


    '---------------------------------------------------------
    '   private sub frmSelectProjectionParam_Load
    '
    '   input:  none
    '   output: none
    '   notes:  evento load
    '---------------------------------------------------------
    Private Sub frmSelectProjectionParam_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Order matters here: controls are configured first, then filled with the current values,
        ' and only then are unused parameters overwritten with 0 or 1. Whatever App.gTmpProjection
        ' held for a parameter the projection does not use is therefore replaced before the user
        ' can accept.
        Try

            '--- initialize
            tmpProjection = Cartography.Functions.GetProjection(Cartography.App.gProjections, App.gTmpProjection.name)


            ' Each coordinate control opens on its degrees tab and uses the decimal counts chosen
            ' in the general preferences for degrees, minutes, seconds, Alt and radians. The same
            ' block repeats for all six controls.
            cooCenterLon.TabSelected = Cartography.CoordinateLon.TabCoordinate.Deg
            cooCenterLon.DecimalDeg = App.gPreferences.general.viewDecimalDeg
            cooCenterLon.DecimalMin = App.gPreferences.general.viewDecimalMin
            cooCenterLon.DecimalSec = App.gPreferences.general.viewDecimalSec
            cooCenterLon.DecimalAlt = App.gPreferences.general.viewDecimalAlt
            cooCenterLon.DecimalRad = App.gPreferences.general.viewDecimalRad


            cooCenterLat.TabSelected = Cartography.CoordinateLat.TabCoordinate.Deg
            cooCenterLat.DecimalDeg = App.gPreferences.general.viewDecimalDeg
            cooCenterLat.DecimalMin = App.gPreferences.general.viewDecimalMin
            cooCenterLat.DecimalSec = App.gPreferences.general.viewDecimalSec
            cooCenterLat.DecimalAlt = App.gPreferences.general.viewDecimalAlt
            cooCenterLat.DecimalRad = App.gPreferences.general.viewDecimalRad


            ' Azimuth and bearing are set and read through the latitude-style enum and the
            ' LatitudeDeg/LatitudeRad properties, like the real latitudes below, so the same range
            ' and conversion handling applies to them.
            cooCenterLineAzimuth.TabSelected = Cartography.CoordinateLat.TabCoordinate.Deg
            cooCenterLineAzimuth.DecimalDeg = App.gPreferences.general.viewDecimalDeg
            cooCenterLineAzimuth.DecimalMin = App.gPreferences.general.viewDecimalMin
            cooCenterLineAzimuth.DecimalSec = App.gPreferences.general.viewDecimalSec
            cooCenterLineAzimuth.DecimalAlt = App.gPreferences.general.viewDecimalAlt
            cooCenterLineAzimuth.DecimalRad = App.gPreferences.general.viewDecimalRad


            cooCenterLineBearing.TabSelected = Cartography.CoordinateLat.TabCoordinate.Deg
            cooCenterLineBearing.DecimalDeg = App.gPreferences.general.viewDecimalDeg
            cooCenterLineBearing.DecimalMin = App.gPreferences.general.viewDecimalMin
            cooCenterLineBearing.DecimalSec = App.gPreferences.general.viewDecimalSec
            cooCenterLineBearing.DecimalAlt = App.gPreferences.general.viewDecimalAlt
            cooCenterLineBearing.DecimalRad = App.gPreferences.general.viewDecimalRad


            cooFirstStdLat.TabSelected = Cartography.CoordinateLat.TabCoordinate.Deg
            cooFirstStdLat.DecimalDeg = App.gPreferences.general.viewDecimalDeg
            cooFirstStdLat.DecimalMin = App.gPreferences.general.viewDecimalMin
            cooFirstStdLat.DecimalSec = App.gPreferences.general.viewDecimalSec
            cooFirstStdLat.DecimalAlt = App.gPreferences.general.viewDecimalAlt
            cooFirstStdLat.DecimalRad = App.gPreferences.general.viewDecimalRad


            cooSecondStdLat.TabSelected = Cartography.CoordinateLat.TabCoordinate.Deg
            cooSecondStdLat.DecimalDeg = App.gPreferences.general.viewDecimalDeg
            cooSecondStdLat.DecimalMin = App.gPreferences.general.viewDecimalMin
            cooSecondStdLat.DecimalSec = App.gPreferences.general.viewDecimalSec
            cooSecondStdLat.DecimalAlt = App.gPreferences.general.viewDecimalAlt
            cooSecondStdLat.DecimalRad = App.gPreferences.general.viewDecimalRad



            '--- set label
            lblProjection.Text = App.gTmpProjection.name

            '--- set category
            lblCategory.Text = tmpProjection.category

            '--- Populate the variables to show
            txtFalseEasting.Text = App.gTmpProjection.falseEasting.ToString
            txtFalseNorthing.Text = App.gTmpProjection.falseNorthing.ToString
            ' Each angle is written in degrees, then PerformConversions is called with the degree
            ' tab as source so the control's other views follow. These include the radian value
            ' that ControlliOK tests.
            cooCenterLon.LongitudeDeg = App.gTmpProjection.centerLon
            cooCenterLon.PerformConversions(Cartography.CoordinateLon.TabCoordinate.Deg)
            cooCenterLat.LatitudeDeg = App.gTmpProjection.centerLat
            cooCenterLat.PerformConversions(Cartography.CoordinateLat.TabCoordinate.Deg)

            ' Scales are shown with ToString, which uses the current culture's decimal separator;
            ' CDec and CDbl read the text back with that same culture.
            txtScaleX.Text = App.gTmpProjection.scaleX.ToString
            txtScaleY.Text = App.gTmpProjection.scaleY.ToString
            cooCenterLineAzimuth.LatitudeDeg = App.gTmpProjection.centerLineAzimuth
            cooCenterLineAzimuth.PerformConversions(Cartography.CoordinateLat.TabCoordinate.Deg)
            cooCenterLineBearing.LatitudeDeg = App.gTmpProjection.centerLineBearing
            cooCenterLineBearing.PerformConversions(Cartography.CoordinateLat.TabCoordinate.Deg)
            cooFirstStdLat.LatitudeDeg = App.gTmpProjection.firstStdLat
            cooFirstStdLat.PerformConversions(Cartography.CoordinateLat.TabCoordinate.Deg)
            cooSecondStdLat.LatitudeDeg = App.gTmpProjection.secondStdLat
            cooSecondStdLat.PerformConversions(Cartography.CoordinateLat.TabCoordinate.Deg)

            'Not all parameters must be shown for any projection
            '   So we will change the label names and set to hide not required parameters
            Select Case tmpProjection.name
                ' Only the two centre labels change between families. A projection name that
                ' matches none of the three cases keeps the label text set in the designer.
                Case "Longitude/Latitude", "Orthographic"
                    'Carthographic    Plate Carree    Sinusoidal   Orthographic   are centered on the map scale lon-lat lines. Their params are
                    'central meridian, latitude of the first standard parallel (Carthograph), origin latitude (Sinusoidal), center is lon/lat (Orthographic) 
                    With tmpProjection
                        '   Longitude at the center of the map projection rectangle.
                        lblCenterLon.Text = My.Resources.Messages.CenterLon
                        '   Latitude at the center of the map projection rectangle
                        lblCenterLat.Text = My.Resources.Messages.CenterLat
                    End With
                Case "Mercator", "Transverse Mercator", "Cassini"
                    'These type of projection are centered on a central meridian. Lands on the left and right of this central meridian 
                    '   are distinguished as the most common metrically correct (without latitudinal stretching).
                    'Their distinguishing parameters are 
                    With tmpProjection
                        '   Longitude of the line at which map scale has the indicated value (and any east-west line has the indicated distance true).
                        lblCenterLon.Text = My.Resources.Messages.CentralMeridianLon
                        '   Latitude at true scale
                        lblCenterLat.Text = My.Resources.Messages.TrueScaleLat
                    End With
                ' Oblique Mercator, both Lambert forms and Albers share the central-meridian
                ' caption and an origin-latitude caption. ControlliOK's Lambert and Albers rules
                ' then test that origin latitude as cooCenterLat.
                Case "Oblique Mercator", "Lambert Conformal Conic", "Lambert Conformal Conic 2SP", "Albers Conical Equal Area"
                    'These type of projections are centered on a central meridian and a specific parallel from which latitudinal stretching starts. 
                    'Their distinguishing parameters are 
                    'Oblique Mercator is centered at any point of the globe 
                    With tmpProjection
                        '   'oblique Mercator  : Longitude of either arbitrary point C, shown on the map, or any point along the C-C1 line, also shown on the map.
                        '   Albers & Lamberts  : Longitude of meridian shown at center of map.
                        lblCenterLon.Text = My.Resources.Messages.CentralMeridianLon
                        '   'oblique Mercator  : Latitude of either arbitrary point C, shown on the map, or any point along the C-C1 line, also shown on the map.
                        '   Albers & Lamberts  : Lalitude of parallel of no latitudinal stretching (In this variation the Cassini-Soldner variant natural origin point signifies an origin instead of the geometric center of the coordinate system).
                        lblCenterLat.Text = My.Resources.Messages.OriginLat
                    End With
            End Select

            'Hide the not required projection variables
            txtFalseEasting.Visible = tmpProjection.falseEasting
            ' The catalog entry's parameter fields are read here as on/off flags: a true value
            ' shows the input, and a false value hides it.
            txtFalseNorthing.Visible = tmpProjection.falseNorthing
            cooCenterLon.Visible = tmpProjection.centerLon
            cooCenterLat.Visible = tmpProjection.centerLat
            txtScaleX.Visible = tmpProjection.scaleX
            txtScaleY.Visible = tmpProjection.scaleY
            cooCenterLineAzimuth.Visible = tmpProjection.centerLineAzimuth
            cooCenterLineBearing.Visible = tmpProjection.centerLineBearing
            cooFirstStdLat.Visible = tmpProjection.firstStdLat
            cooSecondStdLat.Visible = tmpProjection.secondStdLat

            ' Captions follow the same flags, so hiding an input never leaves its label on screen.
            lblFalseEasting.Visible = tmpProjection.falseEasting
            lblFalseNorthing.Visible = tmpProjection.falseNorthing
            lblCenterLon.Visible = tmpProjection.centerLon
            lblCenterLat.Visible = tmpProjection.centerLat
            lblScaleX.Visible = tmpProjection.scaleX
            lblScaleY.Visible = tmpProjection.scaleY
            lblCenterLineAzimuth.Visible = tmpProjection.centerLineAzimuth
            lblCenterLineBearing.Visible = tmpProjection.centerLineBearing
            lblFirstStdLat.Visible = tmpProjection.firstStdLat
            lblSecondStdLat.Visible = tmpProjection.secondStdLat

            'If hidden then we have to verify if we set those variables to 0 else they will be zeroed automatically
            If Not tmpProjection.falseEasting Then txtFalseEasting.Text = "0"
            ' Hidden offsets and angles become 0 and hidden scales become 1. The user cannot
            ' change hidden controls, so these are the values cmdAccept_Click stores for unused
            ' parameters.
            If Not tmpProjection.falseNorthing Then txtFalseNorthing.Text = "0"
            ' Angles are reset in radians and then converted from the radians tab, so the degree
            ' value later read by cmdAccept_Click is 0 as well.
            If Not tmpProjection.centerLon Then
                cooCenterLon.LongitudeRad = 0
                cooCenterLon.PerformConversions(Cartography.CoordinateLon.TabCoordinate.Rad)
            End If
            If Not tmpProjection.centerLat Then
                cooCenterLat.LatitudeRad = 0
                cooCenterLat.PerformConversions(Cartography.CoordinateLat.TabCoordinate.Rad)
            End If

            ' A hidden scale gets 1 rather than 0 because ControlliOK only accepts scales greater
            ' than 0 and at most 1. A hidden zero would block Accept with a message about a field
            ' the user cannot see.
            If Not tmpProjection.scaleX Then txtScaleX.Text = "1"
            If Not tmpProjection.scaleY Then txtScaleY.Text = "1"
            If Not tmpProjection.centerLineAzimuth Then
                cooCenterLineAzimuth.LatitudeRad = 0
                cooCenterLineAzimuth.PerformConversions(Cartography.CoordinateLat.TabCoordinate.Rad)
            End If
            If Not tmpProjection.centerLineBearing Then
                cooCenterLineBearing.LatitudeRad = 0
                cooCenterLineBearing.PerformConversions(Cartography.CoordinateLat.TabCoordinate.Rad)
            End If
            If Not tmpProjection.firstStdLat Then
                cooFirstStdLat.LatitudeRad = 0
                cooFirstStdLat.PerformConversions(Cartography.CoordinateLat.TabCoordinate.Rad)
            End If
            If Not tmpProjection.secondStdLat Then
                cooSecondStdLat.LatitudeRad = 0
                cooSecondStdLat.PerformConversions(Cartography.CoordinateLat.TabCoordinate.Rad)
            End If

        Catch ex As Exception
            ' A failure while loading goes to App.FatalError, and End then stops the whole
            ' application rather than just this form.
            Dim msg As New ErrorMessage(ex)
            App.FatalError(msg)
            End
        End Try
    End Sub


    '---------------------------------------------------------
    '   private sub frmSelectProjectionParam_Closing
    '
    '   input:  none
    '   output: none
    '   notes:  evento closing
    '---------------------------------------------------------
    Private Sub frmSelectProjectionParam_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' The closing handler only carries the shared error pattern. Closing the window without a
        ' button leaves App.gTmpOperation as this form found it, because only the two buttons set
        ' it.
        Try

        Catch ex As Exception
            Dim msg As New ErrorMessage(ex)
            App.FatalError(msg)
            End
        End Try
    End Sub

  
    '---------------------------------------------------------
    '   private sub cmdAccept_Click
    '
    '   input:  none
    '   output: none
    '   notes:  il click sul pulsante ok
    '---------------------------------------------------------
    Private Sub cmdAccept_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAccept.Click
        ' Validation must pass first. If ControlliOK returns False the form stays open, and
        ' App.gTmpProjection and App.gTmpOperation are left untouched.
        Try

            If Not ControlliOK() Then Exit Sub

            '--- store the values in gTmpProjection
            App.gTmpProjection.name = tmpProjection.name
            ' False easting and northing go through CInt, which rounds fractional text to the
            ' nearest integer with ties to even. For example, "1234.5" becomes 1234 and "1235.5"
            ' becomes 1236.
            App.gTmpProjection.falseEasting = CInt(txtFalseEasting.Text)
            App.gTmpProjection.falseNorthing = CInt(txtFalseNorthing.Text)
            ' Angles are read from the degree properties, which ControlliOK refreshed from the tab
            ' the user typed in. An entry made on the radians tab is therefore stored correctly in
            ' degrees.
            App.gTmpProjection.centerLon = cooCenterLon.LongitudeDeg
            App.gTmpProjection.centerLat = cooCenterLat.LatitudeDeg
            ' Scales are stored with CDec after ControlliOK confirmed each lies above 0 and at
            ' most 1.
            App.gTmpProjection.scaleX = CDec(txtScaleX.Text)
            App.gTmpProjection.scaleY = CDec(txtScaleY.Text)
            App.gTmpProjection.centerLineAzimuth = cooCenterLineAzimuth.LatitudeDeg
            App.gTmpProjection.centerLineBearing = cooCenterLineBearing.LatitudeDeg
            App.gTmpProjection.firstStdLat = cooFirstStdLat.LatitudeDeg
            App.gTmpProjection.secondStdLat = cooSecondStdLat.LatitudeDeg

            '--- set temporary operation
            App.gTmpOperation = App.eOperation.Confirm

            '--- close the form
            Me.Close()

        Catch ex As Exception
            Dim msg As New ErrorMessage(ex)
            App.FatalError(msg)
            End
        End Try
    End Sub

    '---------------------------------------------------------
    '   public function ControlliOK
    '
    '   input:  none
    '   output: boolean
    '---------------------------------------------------------
    Public Function ControlliOK() As Boolean
        ' Each early Exit Function returns the function's default value, False; True is set only
        ' at the end, after every check passes. Checks run in a fixed order and stop at the first
        ' failure: control validation, conversions, blank fill-in, numeric format, scale range,
        ' then projection-specific latitude rules.
        Try
            '------------------------------------------------------------------------------------------------------
            '   Validate fields
            If Not cooCenterLon.ValidateFields(cooCenterLon.TabSelected) Then
                ' A control that fails its own validation on its selected tab receives focus, and
                ' the function returns False without a message box from this form.
                cooCenterLon.Focus()
                Exit Function
            End If
            If Not cooCenterLat.ValidateFields(cooCenterLat.TabSelected) Then
                cooCenterLat.Focus()
                Exit Function
            End If
            If Not cooCenterLineAzimuth.ValidateFields(cooCenterLineAzimuth.TabSelected) Then
                cooCenterLineAzimuth.Focus()
                Exit Function
            End If
            If Not cooCenterLineBearing.ValidateFields(cooCenterLineBearing.TabSelected) Then
                cooCenterLineBearing.Focus()
                Exit Function
            End If
            If Not cooFirstStdLat.ValidateFields(cooFirstStdLat.TabSelected) Then
                cooFirstStdLat.Focus()
                Exit Function
            End If
            If Not cooSecondStdLat.ValidateFields(cooSecondStdLat.TabSelected) Then
                cooSecondStdLat.Focus()
                Exit Function
            End If

            '------------------------------------------------------------------------------------------------------
            '   Perform conversions
            cooCenterLon.PerformConversions(cooCenterLon.TabSelected)
            ' All six controls are converted from the tab the user last worked on. This keeps the
            ' radian values tested below and the degree values stored by cmdAccept_Click in step.
            cooCenterLat.PerformConversions(cooCenterLat.TabSelected)
            cooCenterLineAzimuth.PerformConversions(cooCenterLineAzimuth.TabSelected)
            cooCenterLineBearing.PerformConversions(cooCenterLineBearing.TabSelected)
            cooFirstStdLat.PerformConversions(cooFirstStdLat.TabSelected)
            cooSecondStdLat.PerformConversions(cooSecondStdLat.TabSelected)
            '------------------------------------------------------------------------------------------------------
            '   If empty, then zero
            If txtFalseEasting.Text = "" Then
                ' Blank offsets count as 0 and blank scales as 1, the same neutral values the load
                ' handler gives hidden fields. The filled text is written back into the box, so
                ' the user sees what will be stored.
                txtFalseEasting.Text = "0"
            End If
            If txtFalseNorthing.Text = "" Then
                txtFalseNorthing.Text = "0"
            End If
            ' A radian value equal to Double.MinValue is taken as an empty coordinate entry and
            ' replaced by 0, then converted from radians so the degree view matches.
            If cooCenterLon.LongitudeRad = System.Double.MinValue Then
                cooCenterLon.LongitudeRad = 0
                cooCenterLon.PerformConversions(Cartography.CoordinateLon.TabCoordinate.Rad)
            End If
            If cooCenterLat.LatitudeRad = System.Double.MinValue Then
                cooCenterLat.LatitudeRad = 0
                cooCenterLat.PerformConversions(Cartography.CoordinateLat.TabCoordinate.Rad)
            End If
            If txtScaleX.Text = "" Then
                txtScaleX.Text = "1"
            End If
            If txtScaleY.Text = "" Then
                txtScaleY.Text = "1"
            End If
            If cooCenterLineAzimuth.LatitudeRad = System.Double.MinValue Then
                cooCenterLineAzimuth.LatitudeRad = 0
                cooCenterLineAzimuth.PerformConversions(Cartography.CoordinateLat.TabCoordinate.Rad)
            End If
            If cooCenterLineBearing.LatitudeRad = System.Double.MinValue Then
                cooCenterLineBearing.LatitudeRad = 0
                cooCenterLineBearing.PerformConversions(Cartography.CoordinateLat.TabCoordinate.Rad)
            End If
            If cooFirstStdLat.LatitudeRad = System.Double.MinValue Then
                cooFirstStdLat.LatitudeRad = 0
                cooFirstStdLat.PerformConversions(Cartography.CoordinateLat.TabCoordinate.Rad)
            End If
            If cooSecondStdLat.LatitudeRad = System.Double.MinValue Then
                cooSecondStdLat.LatitudeRad = 0
                cooSecondStdLat.PerformConversions(Cartography.CoordinateLat.TabCoordinate.Rad)
            End If


            '------------------------------------------------------------------------------------------------------
            '   Check fields was checked for one's format
            If Not IsNumeric(txtFalseEasting.Text) Then
                ' Format checks come after the blank fill-in, so an empty box never fails here.
                ' Text such as "12a" shows the matching message and returns False.
                MessageBox.Show(My.Resources.Messages.InvFEast, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ControlliOK = False
                Exit Function
            End If
            If Not IsNumeric(txtFalseNorthing.Text) Then
                MessageBox.Show(My.Resources.Messages.InvFNorth, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ControlliOK = False
                Exit Function
            End If
            If Not IsNumeric(txtScaleX.Text) Then
                MessageBox.Show(My.Resources.Messages.InvXScale, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ControlliOK = False
                Exit Function
            End If
            If Not IsNumeric(txtScaleY.Text) Then
                MessageBox.Show(My.Resources.Messages.InvYScale, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ControlliOK = False
                Exit Function
            End If
            'scaleX and scaleY can't be zero or negative
            If CDbl(txtScaleX.Text) <= 0 Or CDbl(txtScaleX.Text) > 1 Then
                ' Both bounds are enforced, not only the lower one: 0.9996 and 1 pass, while 0, -1
                ' and 1.5 show the range message. Or evaluates both sides, which does no harm
                ' because IsNumeric has already passed.
                MessageBox.Show(My.Resources.Messages.RanXScale, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ControlliOK = False
                Exit Function
            End If
            If CDbl(txtScaleY.Text) <= 0 Or CDbl(txtScaleY.Text) > 1 Then
                MessageBox.Show(My.Resources.Messages.RanYScale, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ControlliOK = False
                Exit Function
            End If

            'Different Projections types require different parameters.
            'For instance, central latitude can't be 0 for some projection types as well as 90/-90 degrees
            Select Case App.gTmpProjection.name
                ' This rule and the next select on App.gTmpProjection.name, the same name the load
                ' handler used to find tmpProjection. They therefore act on the projection the
                ' form was opened for.
                Case "Lambert Conformal Conic", "Lambert Conformal Conic 2SP"
                    ' The central latitude must be nonzero and strictly inside plus or minus pi/2
                    ' radians. For example, 45 degrees (about 0.785 rad) passes, while 0, 90 and
                    ' -90 degrees fail.
                    If cooCenterLat.LatitudeRad = 0 Or Math.Abs(cooCenterLat.LatitudeRad) >= Math.PI / 2 Then
                        MessageBox.Show(My.Resources.Messages.RanCLat, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ControlliOK = False
                        Exit Function
                    End If
            End Select
            'True Projection types also require two standard parallels:
            Select Case App.gTmpProjection.name
                ' "Lambert Conformal Conic 2SP" passes through both Select blocks, so it needs a
                ' valid central latitude and two valid parallels. "Albers Conical Equal Area"
                ' passes through only this one, so its central latitude may be 0.
                Case "Albers Conical Equal Area", "Lambert Conformal Conic 2SP"
                    ' Zero is treated as a missing standard parallel, so an exact 0 degree
                    ' parallel cannot be accepted for these projections.
                    If cooFirstStdLat.LatitudeRad = 0 Then
                        MessageBox.Show(My.Resources.Messages.FirstStdLatRequired, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ControlliOK = False
                        Exit Function
                    End If
                    If cooSecondStdLat.LatitudeRad = 0 Then
                        MessageBox.Show(My.Resources.Messages.SecondStdLatRequired, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ControlliOK = False
                        Exit Function
                    End If
                    ' Each parallel must also lie strictly between -90 and 90 degrees, using the
                    ' same pi/2 bound as the central latitude.
                    If Math.Abs(cooFirstStdLat.LatitudeRad) >= Math.PI / 2 Then
                        MessageBox.Show(My.Resources.Messages.RanFStdLat, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ControlliOK = False
                        Exit Function
                    End If
                    If Math.Abs(cooSecondStdLat.LatitudeRad) >= Math.PI / 2 Then
                        MessageBox.Show(My.Resources.Messages.RanSStdLat, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ControlliOK = False
                        Exit Function
                    End If
                    ' Each parallel must share the central latitude's hemisphere, and a central
                    ' latitude of exactly 0 counts as northern. Centre 40 with parallels 30 and 50
                    ' passes, and centre 40 with a first parallel of -30 fails. Centre 0 with -20
                    ' fails through the ">= 0" branch.
                    If (cooFirstStdLat.LatitudeRad > 0 And cooCenterLat.LatitudeRad < 0) Or _
                       (cooFirstStdLat.LatitudeRad < 0 And cooCenterLat.LatitudeRad >= 0) Then
                        MessageBox.Show(My.Resources.Messages.FirstStdLatHem, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ControlliOK = False
                        Exit Function
                    End If
                    If (cooSecondStdLat.LatitudeRad > 0 And cooCenterLat.LatitudeRad < 0) Or _
                       (cooSecondStdLat.LatitudeRad < 0 And cooCenterLat.LatitudeRad >= 0) Then
                        MessageBox.Show(My.Resources.Messages.SecondStdLatHem, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ControlliOK = False
                        Exit Function
                    End If
                    ' The two parallels must differ, tested as exact equality of the converted
                    ' radian values. For example, 30 and 30 degrees show the message.
                    If cooFirstStdLat.LatitudeRad = cooSecondStdLat.LatitudeRad Then
                        MessageBox.Show(My.Resources.Messages.FirstSecondStdLatEq, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ControlliOK = False
                        Exit Function
                    End If
            End Select

            ' Reaching this line means every check passed. The boxes and controls now hold the
            ' filled-in and converted values that cmdAccept_Click reads directly.
            ControlliOK = True

        Catch ex As Exception
            ' An unexpected exception here does not return False: App.FatalError is called, and
            ' End stops the application.
            Dim msg As New ErrorMessage(ex)
            App.FatalError(msg)
            End
        End Try
    End Function

    '---------------------------------------------------------
    '   private sub cmdCancel_Click
    '
    '   input:  none
    '   output: none
    '   notes:  selezionando Cancel
    '---------------------------------------------------------
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Cancel leaves App.gTmpProjection as it was before the form opened, because only
        ' cmdAccept_Click writes values back to it.
        Try
            '--- set temporary operation
            App.gTmpOperation = App.eOperation.Cancel

            '--- close
            Me.Close()

        Catch ex As Exception
            ' The handler uses the same fatal pattern as the others, so an error while cancelling
            ' also ends the application.
            Dim msg As New ErrorMessage(ex)
            App.FatalError(msg)
            End
        End Try
    End Sub

End Class
