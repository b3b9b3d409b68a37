' Pushes map state into the status bar labels and handles the File, Load map menu item.
' StatusBarMapCursor shows datum, projection name, map size, cursor pixel and zoom.
' StatusBarMapCenterProjection shows the projection centre, and StatusBarMapCoordinate shows the
' position under the cursor, both formatted by the App.gPreferences.general.viewDegree setting
' with its matching decimal count. Many labels are assigned only when their text differs from the
' new string. Every method catches any exception, passes it to App.FatalError and then ends the
' process with End, so a failed conversion or format stops the program.
Option Strict On
Option Explicit On

Imports Cartography
Imports Cartography.Coordinates
Imports Cartography.Functions
Imports Cartography.XsdDatums
Imports Cartography.XsdMap
Imports WinForm
Imports System.Drawing.Drawing2D
Imports System.IO

Partial Friend Class frmMdiMapTiling
	Inherits FormPlus

#Region "Status bar"

	Friend Sub StatusBarMapCursor(ByVal lMouseX As Integer, ByVal lMouseY As Integer, ByVal lMap As map, ByVal lMapSize As Size, ByVal lMouse As Point, ByVal lZoomFact As Double, ByVal lScaleFact As Double)
		Try
			If stsLblDatum.Text <> lMap.datum Then stsLblDatum.Text = lMap.datum
			If stsLblDatum1.Text <> lMap.datum Then stsLblDatum1.Text = lMap.datum
			If stsLblProj.Text <> lMap.proj.name Then stsLblProj.Text = lMap.proj.name
			' The size label text has the form "width x height", for example "800 x 600", and is
			' built the same way for the comparison and the assignment.
			If stsLblDimens.Text <> lMapSize.Width.ToString & " x " & lMapSize.Height.ToString Then stsLblDimens.Text = lMapSize.Width.ToString & " x " & lMapSize.Height.ToString
			If stsLblDimens1.Text <> lMapSize.Width.ToString & " x " & lMapSize.Height.ToString Then stsLblDimens1.Text = lMapSize.Width.ToString & " x " & lMapSize.Height.ToString
			' The mouse labels are assigned on every call, with no comparison, and take their
			' values from lMouse.
			stsLblMouseX.Text = CType(lMouse.X, String)
			stsLblMouseY.Text = CType(lMouse.Y, String)
			' The zoom factor is shown as a percentage rounded to three decimals, so 0.5 becomes
			' "50%" and 1.234567 becomes "123.457%".
			If stsLblZoomScale.Text <> Math.Round(lZoomFact * 100, 3).ToString & "%" Then stsLblZoomScale.Text = Math.Round(lZoomFact * 100, 3).ToString & "%"
		Catch ex As Exception
			App.FatalError(New ErrorMessage(ex))
			End
		End Try
	End Sub

	''' <summary>
	''' The centre longitude and latitude in lMap.proj are held in degrees, which is why every
	''' branch converts them with DegToRad or the degree-based DegToDmm and DegToDms helpers.
	''' lMapDatum is used for UTM output and lMapAltDatum for the alternate grid projection.
	''' </summary>
	Friend Sub StatusBarMapCenterProjection(ByVal lMap As map, ByVal lMapDatum As datumType, ByVal lMapAltDatum As datumType)
		Try
			Dim coordDMS As CoordDMS
			Dim coordDMM As CoordDMM
			Dim geoCoord As GeoCoordRad
			Dim geoCoordUtm As GeoCoordUTM
			Dim geoCoordRad As GeoCoordRad
			Dim projCoordRad As GeoCoordRad
			Dim projGeoCoordUtm As GeoCoordUTM
			Dim projCartMeters As CartMeters

			Select Case App.gPreferences.general.viewDegree
				Case gViewDegree.dec
					' Rounds to viewDecimalDeg digits, and the custom format drops trailing zeros,
					' so 12.5 rounded to three decimals is shown as "12.5".
					If stsLblCenterLon.Text <> "Lon " & Format(Math.Round(lMap.proj.centerLon, App.gPreferences.general.viewDecimalDeg), "##0.##################") Then stsLblCenterLon.Text = "Lon " & Format(Math.Round(lMap.proj.centerLon, App.gPreferences.general.viewDecimalDeg), "##0.##################") & "°"
					If stsLblCenterLat.Text <> "Lat " & Format(Math.Round(lMap.proj.centerLat, App.gPreferences.general.viewDecimalDeg), "##0.##################") Then stsLblCenterLat.Text = "Lat " & Format(Math.Round(lMap.proj.centerLat, App.gPreferences.general.viewDecimalDeg), "##0.##################") & "°"
				Case gViewDegree.min
					coordDMM = DegToDmm(CType(lMap.proj.centerLon, Double), App.gPreferences.general.viewDecimalMin)
					' The minus sign comes from the Sign field, not from the Degree value, and is
					' written before the degrees.
					If stsLblCenterLon.Text <> "Lon " & IIf(coordDMM.Sign < 0, "-", "").ToString & coordDMM.Degree.ToString & "° " & coordDMM.Minutes.ToString & "'" Then stsLblCenterLon.Text = "Lon " & IIf(coordDMM.Sign < 0, "-", "").ToString & coordDMM.Degree.ToString & "° " & coordDMM.Minutes.ToString & "'"
					coordDMM = DegToDmm(CType(lMap.proj.centerLat, Double), App.gPreferences.general.viewDecimalMin)
					If stsLblCenterLat.Text <> "Lat " & IIf(coordDMM.Sign < 0, "-", "").ToString & coordDMM.Degree.ToString & "° " & coordDMM.Minutes.ToString & "'" Then stsLblCenterLat.Text = "Lat " & IIf(coordDMM.Sign < 0, "-", "").ToString & coordDMM.Degree.ToString & "° " & coordDMM.Minutes.ToString & "'"
				Case gViewDegree.sec
					coordDMS = DegToDms(CType(lMap.proj.centerLon, Double), App.gPreferences.general.viewDecimalSec)
					If stsLblCenterLon.Text <> "Lon " & IIf(coordDMS.Sign < 0, "-", "").ToString & coordDMS.Degree.ToString & "° " & coordDMS.Minutes.ToString & "' " & coordDMS.Seconds.ToString & """" Then stsLblCenterLon.Text = "Lon " & IIf(coordDMS.Sign < 0, "-", "").ToString & coordDMS.Degree.ToString & "° " & coordDMS.Minutes.ToString & "' " & coordDMS.Seconds.ToString & """"
					coordDMS = DegToDms(CType(lMap.proj.centerLat, Double), App.gPreferences.general.viewDecimalSec)
					If stsLblCenterLat.Text <> "Lat " & IIf(coordDMS.Sign < 0, "-", "").ToString & coordDMS.Degree.ToString & "° " & coordDMS.Minutes.ToString & "' " & coordDMS.Seconds.ToString & """" Then stsLblCenterLat.Text = "Lat " & IIf(coordDMS.Sign < 0, "-", "").ToString & coordDMS.Degree.ToString & "° " & coordDMS.Minutes.ToString & "' " & coordDMS.Seconds.ToString & """"
				Case gViewDegree.rad
					If stsLblCenterLon.Text <> "Lon " & Math.Round(DegToRad(lMap.proj.centerLon), App.gPreferences.general.viewDecimalRad).ToString() Then stsLblCenterLon.Text = "Lon " & Math.Round(DegToRad(lMap.proj.centerLon), App.gPreferences.general.viewDecimalRad).ToString()
					If stsLblCenterLat.Text <> "Lat " & Math.Round(DegToRad(lMap.proj.centerLat), App.gPreferences.general.viewDecimalRad).ToString() Then stsLblCenterLat.Text = "Lat " & Math.Round(DegToRad(lMap.proj.centerLat), App.gPreferences.general.viewDecimalRad).ToString()
				Case gViewDegree.utm
					' Builds a radian coordinate with height 0 from the centre and converts it to
					' UTM on the map datum. Easting and northing are rounded to viewDecimalAlt
					' digits.
					geoCoord = New GeoCoordRad(DegToRad(lMap.proj.centerLon), DegToRad(lMap.proj.centerLat), 0)
					geoCoordUtm = geoCoord.ToGeoCoordUTM(lMapDatum)
					If stsLblCenterLon.Text <> "E " & Math.Round(geoCoordUtm.X, App.gPreferences.general.viewDecimalAlt).ToString() Then stsLblCenterLon.Text = "E " & Math.Round(geoCoordUtm.X, App.gPreferences.general.viewDecimalAlt).ToString()
					If stsLblCenterLat.Text <> "N " & Math.Round(geoCoordUtm.Y, App.gPreferences.general.viewDecimalAlt).ToString() Then stsLblCenterLat.Text = "N " & Math.Round(geoCoordUtm.Y, App.gPreferences.general.viewDecimalAlt).ToString()
				Case gViewDegree.mt
					' Both checks are needed, because a projection object without a name is
					' treated as no alternate grid. In that case the branch falls back to UTM on
					' the map datum.
					If Not IsNothing(lMap.altGrid.proj) AndAlso Not IsNothing(lMap.altGrid.proj.name) Then
						geoCoordRad = New GeoCoordRad(DegToRad(lMap.proj.centerLon), DegToRad(lMap.proj.centerLat), 0)
						projCartMeters = geoCoordRad.ProjectionForward(lMapAltDatum, lMap.altGrid.proj)
						If stsLblCenterLon.Text <> "E " & Math.Round(projCartMeters.X, App.gPreferences.general.viewDecimalAlt).ToString() Then stsLblCenterLon.Text = "E " & Math.Round(projCartMeters.X, App.gPreferences.general.viewDecimalAlt).ToString()
						If stsLblCenterLat.Text <> "N " & Math.Round(projCartMeters.Y, App.gPreferences.general.viewDecimalAlt).ToString() Then stsLblCenterLat.Text = "N " & Math.Round(projCartMeters.Y, App.gPreferences.general.viewDecimalAlt).ToString()
					Else
						projCoordRad = New GeoCoordRad(DegToRad(lMap.proj.centerLon), DegToRad(lMap.proj.centerLat), 0)
						projGeoCoordUtm = projCoordRad.ToGeoCoordUTM(lMapDatum)
						If stsLblCenterLon.Text <> "E " & Math.Round(projGeoCoordUtm.X, App.gPreferences.general.viewDecimalAlt).ToString() Then stsLblCenterLon.Text = "E " & Math.Round(projGeoCoordUtm.X, App.gPreferences.general.viewDecimalAlt).ToString()
						If stsLblCenterLat.Text <> "N " & Math.Round(projGeoCoordUtm.Y, App.gPreferences.general.viewDecimalAlt).ToString() Then stsLblCenterLat.Text = "N " & Math.Round(projGeoCoordUtm.Y, App.gPreferences.general.viewDecimalAlt).ToString()
					End If
			End Select
		Catch ex As Exception
			App.FatalError(New ErrorMessage(ex))
			End
		End Try
	End Sub

	''' <summary>
	''' geoCoordRad holds the cursor position in radians. The zone label is always updated, then the
	''' Lon/Lat labels follow the display preference, and then the East/North labels are updated
	''' whatever the preference is.
	''' </summary>
	Friend Sub StatusBarMapCoordinate(ByVal lMap As map, ByVal lMapDatum As datumType, ByVal lMapAltDatum As datumType, ByVal geoCoordRad As GeoCoordRad)
		Try
			Dim coordDMS As CoordDMS
			Dim coordDMM As CoordDMM
			Dim geoCoordUtm As GeoCoordUTM
			Dim cartMeters As CartMeters
			Dim geoCoordUtm1 As GeoCoordUTM
			Dim projCartMeters As CartMeters
			Dim projGeoCoordUtm As GeoCoordUTM

			Dim valueInt As Integer
			Dim valueChar As Char

			' Counts whole 6° bands between the longitude and the meridian 0°, ignoring direction.
			' For example, 9.19° truncates 1.53 to 1, and -8° truncates -1.33 to -1, which becomes
			' 1 after Abs.
			valueInt = Math.Abs(CType(Math.Truncate(RadToDeg(geoCoordRad.Longitude) / 6), Integer))
			' East of 0° the zone is 30 plus the band count plus 1, and otherwise 30 minus the
			' band count. So 9.19° gives 32, -8° gives 29 and -3.7° gives 30.
			valueInt = CType(IIf(geoCoordRad.Longitude > 0, Int(30.0) + valueInt + 1, Int(30.0) - valueInt), Integer)
			' The equator, latitude 0, is labelled "N".
			valueChar = CType(IIf(geoCoordRad.Latitude >= 0, "N", "S"), Char)
			If stsLblZone.Text <> valueInt.ToString & valueChar Then stsLblZone.Text = valueInt.ToString & valueChar

			Select Case App.gPreferences.general.viewDegree
				Case gViewDegree.dec
					' Unlike the centre labels, these are reassigned on every call.
					stsLblLon.Text = "Lon " & Math.Round(RadToDeg(geoCoordRad.Longitude), App.gPreferences.general.viewDecimalDeg).ToString() & "°"
					stsLblLat.Text = "Lat " & Math.Round(RadToDeg(geoCoordRad.Latitude), App.gPreferences.general.viewDecimalDeg).ToString() & "°"
				Case gViewDegree.min
					coordDMM = RadToDmm(geoCoordRad.Longitude, App.gPreferences.general.viewDecimalMin)
					stsLblLon.Text = "Lon " & IIf(coordDMM.Sign < 0, "-", "").ToString & coordDMM.Degree.ToString & "° " & coordDMM.Minutes.ToString & "'"
					coordDMM = RadToDmm(geoCoordRad.Latitude, App.gPreferences.general.viewDecimalMin)
					stsLblLat.Text = "Lat " & IIf(coordDMM.Sign < 0, "-", "").ToString & coordDMM.Degree.ToString & "° " & coordDMM.Minutes.ToString & "'"
				Case gViewDegree.sec
					coordDMS = RadToDms(geoCoordRad.Longitude, App.gPreferences.general.viewDecimalSec)
					stsLblLon.Text = "Lon " & IIf(coordDMS.Sign < 0, "-", "").ToString & coordDMS.Degree.ToString & "° " & coordDMS.Minutes.ToString & "' " & coordDMS.Seconds.ToString & """"
					coordDMS = RadToDms(geoCoordRad.Latitude, App.gPreferences.general.viewDecimalSec)
					stsLblLat.Text = "Lat " & IIf(coordDMS.Sign < 0, "-", "").ToString & coordDMS.Degree.ToString & "° " & coordDMS.Minutes.ToString & "' " & coordDMS.Seconds.ToString & """"
				Case gViewDegree.rad
					stsLblLon.Text = "Lon " & Math.Round(geoCoordRad.Longitude, App.gPreferences.general.viewDecimalRad).ToString()
					stsLblLat.Text = "Lat " & Math.Round(geoCoordRad.Latitude, App.gPreferences.general.viewDecimalRad).ToString()
				Case gViewDegree.utm
					' If the conversion returns Nothing, both labels keep their previous text.
					geoCoordUtm = geoCoordRad.ToGeoCoordUTM(lMapDatum)
					If Not IsNothing(geoCoordUtm) Then
						stsLblLon.Text = "E " & Math.Round(geoCoordUtm.X, App.gPreferences.general.viewDecimalAlt).ToString()
						stsLblLat.Text = "N " & Math.Round(geoCoordUtm.Y, App.gPreferences.general.viewDecimalAlt).ToString()
					End If
				Case gViewDegree.mt
					If Not IsNothing(lMap.altGrid.proj) AndAlso Not IsNothing(lMap.altGrid.proj.name) Then
						' Uses the same alternate-grid test as the centre display. A Nothing
						' result leaves the labels unchanged.
						projCartMeters = geoCoordRad.ProjectionForward(lMapAltDatum, lMap.altGrid.proj)
						If Not IsNothing(projCartMeters) Then
							stsLblLon.Text = "E " & Math.Round(projCartMeters.X, App.gPreferences.general.viewDecimalAlt).ToString()
							stsLblLat.Text = "N " & Math.Round(projCartMeters.Y, App.gPreferences.general.viewDecimalAlt).ToString()
						End If
					Else
						projGeoCoordUtm = geoCoordRad.ToGeoCoordUTM(lMapDatum)
						If Not IsNothing(projGeoCoordUtm) Then
							stsLblLon.Text = "E " & Math.Round(projGeoCoordUtm.X, App.gPreferences.general.viewDecimalAlt).ToString()
							stsLblLat.Text = "N " & Math.Round(projGeoCoordUtm.Y, App.gPreferences.general.viewDecimalAlt).ToString()
						End If
					End If
			End Select

			' The East/North labels make the same choice as the mt case, whatever display
			' preference is active: the alternate grid projection if one is named, otherwise UTM
			' on the map datum.
			If Not IsNothing(lMap.altGrid.proj) AndAlso Not IsNothing(lMap.altGrid.proj.name) Then
				cartMeters = geoCoordRad.ProjectionForward(lMapAltDatum, lMap.altGrid.proj)
				If Not IsNothing(cartMeters) Then
					stsLblEast.Text = "E " & Math.Round(cartMeters.X, App.gPreferences.general.viewDecimalAlt).ToString()
					stsLblNorth.Text = "N " & Math.Round(cartMeters.Y, App.gPreferences.general.viewDecimalAlt).ToString()
				End If
			Else
				geoCoordUtm1 = geoCoordRad.ToGeoCoordUTM(lMapDatum)
				If Not IsNothing(geoCoordUtm1) Then
					stsLblEast.Text = "E " & Math.Round(geoCoordUtm1.X, App.gPreferences.general.viewDecimalAlt).ToString()
					stsLblNorth.Text = "N " & Math.Round(geoCoordUtm1.Y, App.gPreferences.general.viewDecimalAlt).ToString()
				End If
			End If
		Catch ex As Exception
			App.FatalError(New ErrorMessage(ex))
			End
		End Try
	End Sub
#End Region

#Region "Menu Strip Events: File"

	''' <summary>
	''' Asks for a single map file and passes its path to LoadMap. Cancel leaves the current state
	''' unchanged.
	''' </summary>
	Private Sub mnuLoadMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLoadMap.Click
		Try
			Dim result As DialogResult

			Environment.CurrentDirectory = Application.StartupPath
			OpenFileDialog1.Title = My.Resources.Messages.LoadMap
			OpenFileDialog1.FileName = ""
			OpenFileDialog1.InitialDirectory = App.gInitDirMap
			' The filter strings prefix the extension constants with "*", so they include the
			' leading dot, and Substring(1) strips it for DefaultExt.
			OpenFileDialog1.DefaultExt = App.cExtOkm.Substring(1)
			' The entries are description|pattern pairs, and the first pair is the filter selected
			' when the dialog opens. The world-file entry accepts five patterns separated by
			' semicolons.
			OpenFileDialog1.Filter = "BelriFen Files (*" & App.cExtOkm & ")|*" & App.cExtOkm & _
									 "|Ecw image (*" & App.cExtEcw & ")|*" & App.cExtEcw & _
									 "|GeoTiff (*" & App.cExtTif & ")|*" & App.cExtTif & _
									 "|World files (*.gfw, *.jgw, *.pgw, *.tfw, *.bpw)|*.gfw;*.jgw;*.pgw;*.tfw;*.bpw" & _
									 "|OziExplorer (*" & App.cExtOziMap & ")|*" & App.cExtOziMap & _
									 "|CompeGps (*" & App.cExtCompeMap & ")|*" & App.cExtCompeMap & _
									 "|TrackMaker (*" & App.cExtTrackMaker & ")|*" & App.cExtTrackMaker & _
									 "|GpsTuner (*" & App.cExtGmi & ")|*" & App.cExtGmi
			OpenFileDialog1.AddExtension = True
			OpenFileDialog1.CheckPathExists = True
			OpenFileDialog1.CheckFileExists = True
			OpenFileDialog1.ValidateNames = True
			OpenFileDialog1.Multiselect = False
			result = OpenFileDialog1.ShowDialog()

			' Only Cancel aborts. Any other result goes on to the load.
			If result = DialogResult.Cancel Then Exit Sub

			' Repaints the form after the dialog closes and before the possibly slow load starts.
			Refresh()

			' Remembers the chosen folder, which is then used as InitialDirectory the next time
			' the dialog opens. This is stored before the existence check below.
			App.gInitDirMap = New System.IO.FileInfo(OpenFileDialog1.FileName).DirectoryName

			If Not IO.File.Exists(OpenFileDialog1.FileName) Then
				' The message resource holds a "{0}" placeholder, which is replaced with the full
				' path.
				MessageBox.Show(My.Resources.Messages.FileNoExists.Replace("{0}", OpenFileDialog1.FileName), Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
				Return
			End If

			LoadMap(OpenFileDialog1.FileName)

		Catch ex As Exception
			App.FatalError(New ErrorMessage(ex))
			End
		End Try
	End Sub

#End Region

End Class
