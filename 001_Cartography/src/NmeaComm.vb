Imports System.Globalization
Imports System.IO.Ports

''' <summary>
''' Reads NMEA 0183 sentences from a serial port or builds simulated GPRMC sentences, and raises one
''' event per parsed value, all on the background worker thread.
''' </summary>
Public Class NmeaComm

    ' The time interval (in milliseconds) in which the Nmea Data
    ' is asked from the GPS device.
    Private cNmeaReadTime As Integer = 200

    ' Some ASCII control codes used.
    Private Const cCr As Byte = 13
    Private Const cLf As Byte = 10
    ''' <summary>
    ''' One knot is 1.852 km/h exactly.
    ''' </summary>
    Private Const KmHPerKnot As Double = 1.852
    Private mCurrentCulture As CultureInfo
    Private WithEvents mRS232 As SerialPort
    Private WithEvents mBackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Private mActive As ActiveType = ActiveType.NoActive

    ' NMEA simulatin properties
    Private mNmeaSimTime As Integer
    Private mFileDebug As String
    Private mCoordStartRad As Coordinates.GeoCoordRad
    Private mCoordCurrentRad As Coordinates.GeoCoordRad
    Private mBearingDeg As Double
    Private mSpeedKmh As Double
    Private mDatum As XsdDatums.datumType
    Private mLastTimeTicks As Long

    ' Cache for receiving satellite information
    Private mPseudoRandomCode() As Integer
    Private mAzimuth() As Integer
    Private mElevation() As Integer
    Private mSignalToNoiseRatio() As Integer

    ' Cache for reception of sentences from the receiver. Sentences
    ' are sent two times a second. If the receiver is configured
    ' with a higher baudrate, the possiblity exists, that the last
    ' sentence is transmitted only partially.
    Private mOldString As String = ""

    ' Old ticks
    Private mOldTick As Long = 0

    ' Direction of data flow
    Public Enum ActiveType As Integer
        NoActive = 0
        ActiveRS232 = 1
        ActiveSim = 2
    End Enum

#Region " Eventdefinitions "

    ''' <summary>
    ''' A fixed culture for every number written into or parsed from a sentence, so "." stays the
    ''' decimal separator whatever the user's locale.
    ''' </summary>
    Shared mNmeaCultureInfo As New CultureInfo("en-US")

    ' Occurs when the serial port cannot be opened.
    Public Event NmeaCommFailed(ByVal ex As System.Exception)

    ' Occurs when a sentence with a new DateTime is received.
    Public Event DateTimeChanged(ByVal DateTime As DateTime)

    ' Occurs when a valid position is received.
    Public Event PositionReceived(ByVal Latitude As Double, ByVal Longitude As Double)

    ' Occurs when a sentence with new altitude information is received.
    Public Event AltitudeReceived(ByVal AltSea As Double, ByVal AltEllipsoid As Double)

    ' Occurs when the speed is updated.
    Public Event SpeedReceived(ByVal Speed As Double)

    ' Occurs when the bearing is updated.
    Public Event BearingReceived(ByVal Bearing As Double)

    Public Event MagneticVariationReceived(ByVal MagneticVariation As Double)

    ' Occurs when the position is valid in autonomous Positioning System Mode.
    Public Event AutonomousPositioningSystemMode()

    ' Occurs when the position is valid in Differential Positioning System Mode.
    Public Event DifferentialPositioningSystemMode()

    ' Occurs in when the reported position is invalid.
    Public Event DataNotValid()

    ' Occurs when a position fix is obtained.
    Public Event FixObtained()

    ' Occurs when the reciever looses its a position fix.
    Public Event FixLost()

    ' Occurs when a GPGSV sentence is obtained
    Public Event SatelliteReceived(ByVal NumChannels As Integer, ByVal PseudoRandomCode() As Integer, ByVal Azimuth() As Integer, ByVal Elevation() As Integer, ByVal SignalToNoiseRatio() As Integer)

    ' Occurs when a GPGSA sentence is obtained.
    Public Event SatellitesUsedReceived(ByVal SatellitesUsed() As Integer)

    ' Occurs when a GPGSA sentence is obtained.
    Public Event HDOPReceived(ByVal Value As Double)

    ' Occurs when a GPGSA sentence is obtained.
    Public Event VDOPReceived(ByVal Value As Double)

    ' Occurs when a GPGSA sentence is obtained.
    Public Event PDOPReceived(ByVal Value As Double)

#End Region

#Region " Public properties and methods "

    Public ReadOnly Property Active() As NmeaComm.ActiveType
        Get
            Return Me.mActive
        End Get
    End Property

    ' Starts the reception of an Nmea Data stream.
    Public Sub StartReceive(ByVal SerialPort As String, ByVal SerialTransferBaud As Integer, ByVal SerialDataBit As Integer, ByVal SerialParity As System.IO.Ports.Parity, ByVal SerialStopBits As System.IO.Ports.StopBits, ByVal SerialReadBufferSize As Integer, ByVal SerialWriteBufferSize As Integer, Optional ByVal FileDebug As String = "", Optional ByVal ReadTimeout As Integer = -1, Optional ByVal WriteTimeout As Integer = -1)

        ' StartReceive throws when already active, while StartReceiveSimulation returns silently.
        If Me.mActive <> ActiveType.NoActive Then
            If Me.mActive = ActiveType.ActiveRS232 Then
                Throw New Exception(My.Resources.Messages.NMEANavigationActive)
            End If
            If Me.mActive = ActiveType.ActiveSim Then
                Throw New Exception(My.Resources.Messages.NMEASimulationActive)
            End If
            Exit Sub
        End If

        ' Save the current UI culture to use it in the worker thread.
        Me.mCurrentCulture = System.Threading.Thread.CurrentThread.CurrentUICulture

        Me.mRS232 = New SerialPort
        Me.mRS232.PortName = SerialPort
        Me.mRS232.BaudRate = SerialTransferBaud
        Me.mRS232.DataBits = SerialDataBit
        Me.mRS232.Parity = SerialParity
        Me.mRS232.StopBits = SerialStopBits
        Me.mRS232.ReadBufferSize = SerialReadBufferSize
        Me.mRS232.WriteBufferSize = SerialWriteBufferSize
        Me.mRS232.ReadTimeout = ReadTimeout
        Me.mRS232.WriteTimeout = WriteTimeout
        Me.mFileDebug = FileDebug
        Me.mOldTick = 0
        ' Start reading from the NMEA port in another thread.
        Me.mBackgroundWorker1 = New System.ComponentModel.BackgroundWorker
        ' Needed because CancelAsync in StopReceive throws when cancellation is not supported.
        Me.mBackgroundWorker1.WorkerSupportsCancellation = True
        Me.mBackgroundWorker1.RunWorkerAsync(ActiveType.ActiveRS232)

    End Sub

    ' Starts the reception of an simulated NMEA Data stream.
    Public Sub StartReceiveSimulation(ByVal CoordStartRad As Coordinates.GeoCoordRad, ByVal BearingDeg As Double, ByVal SpeedKmh As Double, ByVal Datum As XsdDatums.datumType, ByVal NmeaSimTime As Integer, Optional ByVal FileDebug As String = "")

        ' Returns silently when a reception or simulation is already running.
        If Me.mActive <> ActiveType.NoActive Then
            Exit Sub
        End If

        ' Save the current UI culture to use it in the worker thread.
        Me.mCurrentCulture = System.Threading.Thread.CurrentThread.CurrentUICulture

        ' Save the CoordStartRad coord
        Me.mCoordStartRad = CoordStartRad
        Me.mBearingDeg = BearingDeg
        Me.mSpeedKmh = SpeedKmh
        Me.mDatum = Datum
        Me.mNmeaSimTime = NmeaSimTime
        Me.mFileDebug = FileDebug

        Me.mBackgroundWorker1 = New System.ComponentModel.BackgroundWorker
        Me.mBackgroundWorker1.WorkerSupportsCancellation = True
        Me.mBackgroundWorker1.RunWorkerAsync(ActiveType.ActiveSim)

    End Sub

    ' Sets the bearing during simulation.
    Public Sub SetBearingSim(ByVal BearingDeg As Double)
        ' Read by the worker at each step, so the new course applies from the next simulated
        ' position.
        Me.mBearingDeg = BearingDeg
    End Sub

    ' Sets the speed during simulation
    Public Sub SetSpeedSim(ByVal SpeedKmh As Double)
        Me.mSpeedKmh = SpeedKmh
    End Sub

    ' Stops the reception of an Nmea Data stream.
    Public Sub StopReceive()

        If Me.mActive = ActiveType.NoActive Then
            Throw New Exception(My.Resources.Messages.NMEANotActive)
        End If

        ' Stop the reception of data from the NMEA port.
        Me.mBackgroundWorker1.CancelAsync()

        ' Close the RS-232 port
        If Me.mActive = ActiveType.ActiveRS232 Then
            ' mRS232 is created only in serial mode.
            If Me.mRS232.IsOpen Then
                Me.mRS232.Close()
                Me.mRS232.Dispose()
            End If
        End If

        ' Reset the active state
        Me.mActive = ActiveType.NoActive

        Me.mOldTick = 0

    End Sub

#End Region

#Region " Private properties and methods "

    ''' <summary>
    ''' Runs on a worker thread, so every event raised here and in the Parse methods reaches its
    ''' handlers on that thread, not the UI thread. Windows Forms handlers have to marshal to their
    ''' controls themselves.
    ''' </summary>
    Private Sub mBackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles mBackgroundWorker1.DoWork

        ' Use the UI culture of the calling thread in the worker thread.
        System.Threading.Thread.CurrentThread.CurrentUICulture = Me.mCurrentCulture

        Dim firstSpeedSim As Boolean = True

        ' The state is set here on the worker thread, so Active still reports NoActive until the
        ' worker has started.
        Me.mActive = CType(e.Argument, ActiveType)
        ' Loops until cancellation is requested of this worker, the sender, which is no longer
        ' mBackgroundWorker1 once a new reception has been started.
        Do While Not (CType(sender, System.ComponentModel.BackgroundWorker).CancellationPending)

            Select Case Me.mActive

                Case ActiveType.ActiveRS232

                    Dim receivedString As String
                    Dim stringArray() As String

                    ' Open port, if not opened
                    Try
                        ' The port is opened on the worker thread. If opening fails,
                        ' NmeaCommFailed is raised and the open is retried on every cycle.
                        If Me.mRS232.IsOpen = False Then
                            Me.mRS232.Open()
                        End If
                    Catch ex As System.Exception
                        RaiseEvent NmeaCommFailed(ex)
                        System.Threading.Thread.Sleep(cNmeaReadTime)
                        Exit Select
                    End Try

                    ' Read out existing data
                    receivedString = Me.mRS232.ReadExisting

                    If receivedString <> "" Then
                        ' Check, if the string begins with "$"
                        If receivedString.StartsWith("$") = True Then
                            ' Reset the cache.
                            Me.mOldString = receivedString
                        Else
                            ' Append the string to the last received string
                            Me.mOldString = Me.mOldString + receivedString
                        End If
                    End If

                    ' Split the string into an array of usable sentences.
                    stringArray = Me.mOldString.Split
                    For iArray As Integer = 0 To stringArray.Length - 1

                        ' Try to parse the sentence if not empty und if it has a valid checksum.
                        If stringArray(iArray) <> "" AndAlso Me.IsValid(stringArray(iArray)) = True Then
                            Me.ParseSentence(stringArray(iArray))
                        End If

                    Next

                    ' Keep the last string, if it is not empty and has no valid
                    ' checksum. It is possible the GPS sends the last sentence only partially.
                    If stringArray(stringArray.Length - 1) <> "" AndAlso Me.IsValid(stringArray(stringArray.Length - 1)) = False Then
                        Me.mOldString = stringArray(stringArray.Length - 1)
                    Else
                        Me.mOldString = ""
                    End If

                    System.Threading.Thread.Sleep(cNmeaReadTime)

                Case ActiveType.ActiveSim

                    Dim finalSentence As String
                    Dim sentibuf() As String

                    ' Calculate the current position
                    If firstSpeedSim = True Then
                        firstSpeedSim = False
                        ' Initialize mCoordCurrentRad with the StartCoord
                        Me.mCoordCurrentRad = New Coordinates.GeoCoordRad(Me.mCoordStartRad.Longitude, Me.mCoordStartRad.Latitude, Me.mCoordStartRad.Height)
                        ' Set the time for the next iteration.
                        Me.mLastTimeTicks = Date.Now.Ticks
                    Else
                        Dim dblDist As Double
                        Dim dblDeltaMsec As Double
                        Dim longCurrentTicks As Long

                        ' Calculate time for the next iteration.
                        longCurrentTicks = Date.Now.Ticks
                        ' Ticks are 100 ns, so dividing by 10000 gives milliseconds. The measured
                        ' time is used rather than mNmeaSimTime, so jitter in Sleep does not
                        ' change the distance covered.
                        dblDeltaMsec = ((longCurrentTicks - mLastTimeTicks) / 10000)
                        Me.mLastTimeTicks = longCurrentTicks

                        ' How many meters will be moved in the time?
                        dblDist = (mSpeedKmh * 1000 * dblDeltaMsec) / (60 * 60 * 1000)
                        ' Calculate the final position
                        Dim FinalPos As Coordinates.GeoCoordRad = Functions.ComputeDestination(mCoordCurrentRad, Functions.DegToRad(Me.mBearingDeg), dblDist, mDatum)
                        Me.mCoordCurrentRad = New Coordinates.GeoCoordRad(FinalPos.Longitude, FinalPos.Latitude, FinalPos.Height)
                    End If

                    ' Build a simulated NMEA sentence
                    sentibuf = New String(12) {}
                    ' The "$" is part of Words(0) and matches the Case in ParseSentence.
                    ' GetChecksum skips it.
                    sentibuf(0) = "$GPRMC" ' 1 message recommendetd minimum specific GPS/TRANSIT data
                    sentibuf(1) = Format(Date.Now.ToUniversalTime, "HHmmss.fff") ' UTC time 'hhmmss.sss'
                    sentibuf(2) = "A" ' Data valid
                    ' The widths "00" and "000" give ddmm.mmmm and dddmm.mmmm, the layout
                    ' ParseGPRMC splits at two and three characters. For example, 48 degrees 30.5
                    ' minutes gives "4830.5000".
                    sentibuf(3) = Functions.RadToDmm(Me.mCoordCurrentRad.Latitude, 4).Degree.ToString("00", Me.mNmeaCultureInfo) & Functions.RadToDmm(Me.mCoordCurrentRad.Latitude, 4).Minutes.ToString("00.0000", Me.mNmeaCultureInfo)
                    sentibuf(4) = If(Me.mCoordCurrentRad.Latitude < 0, "S", "N")
                    sentibuf(5) = Functions.RadToDmm(Me.mCoordCurrentRad.Longitude, 4).Degree.ToString("000", Me.mNmeaCultureInfo) & Functions.RadToDmm(Me.mCoordCurrentRad.Longitude, 4).Minutes.ToString("00.0000", Me.mNmeaCultureInfo)
                    sentibuf(6) = If(Me.mCoordCurrentRad.Longitude < 0, "W", "E")
                    ' Example: 18.52 km/h gives "10.0000" knots.
                    sentibuf(7) = (Me.mSpeedKmh / NmeaComm.KmHPerKnot).ToString("#####0.0000", Me.mNmeaCultureInfo) 'Speed over ground
                    sentibuf(8) = Me.mBearingDeg.ToString("#####0.00", Me.mNmeaCultureInfo) 'Course over ground
                    sentibuf(9) = Date.Now.ToUniversalTime().ToString("ddMMyy")
                    ' Magnetic variation is left empty, so no MagneticVariationReceived is raised.
                    ' The "A" that follows raises AutonomousPositioningSystemMode.
                    sentibuf(10) = ""
                    sentibuf(11) = ""
                    sentibuf(12) = "A"
                    finalSentence = sentibuf(0) + "," + sentibuf(1) + "," + sentibuf(2) + "," + sentibuf(3) + "," + sentibuf(4) + "," + sentibuf(5) + "," + sentibuf(6) + "," + sentibuf(7) + "," + sentibuf(8) + "," + sentibuf(9) + "," + sentibuf(10) + "," + sentibuf(11) + "," + sentibuf(12)
                    ' The sentence has no "*" yet, so the checksum covers everything after "$".
                    finalSentence += "*" + Me.GetChecksum(finalSentence)

                    ' Parse the sentence now
                    Me.ParseSentence(finalSentence)

                    ' This sets only the step rate. The distance per step follows from the
                    ' measured time.
                    System.Threading.Thread.Sleep(Me.mNmeaSimTime)

            End Select

        Loop

        ' If we reach this point, the CancellationPending is true and
        ' this thread is requested to stop.
        e.Cancel = True
    End Sub

    ' Reads one Nmea sentence and parses it.
    Private Sub ParseSentence(ByVal sentence As String)
        ' Exceptions from parsing and from event handlers are swallowed here. Events already
        ' raised for fields before the failing one stay raised.
        Try
            ' Words(0) includes the "$", so only these five GP types are parsed. Any other
            ' sentence with a valid checksum is still written to the debug file.
            Select Case Me.GetWords(sentence)(0)
                Case "$GPRMC"
                    Me.ParseGPRMC(sentence)
                Case "$GPGGA"
                    Me.ParseGPGGA(sentence)
                Case "$GPGLL"
                    Me.ParseGPGLL(sentence)
                Case "$GPGSV"
                    Me.ParseGPGSV(sentence)
                Case "$GPGSA"
                    Me.ParseGPGSA(sentence)
            End Select

            ' If a debug file is specified write the sentence to this file
            If Me.mFileDebug <> "" Then
                Dim File As IO.FileStream
                Dim Sw As IO.StreamWriter
                File = New IO.FileStream(Me.mFileDebug, IO.FileMode.Append, IO.FileAccess.Write, IO.FileShare.None)
                Sw = New IO.StreamWriter(File)
                Sw.Write(sentence + vbCrLf)
                Sw.Close()
                Sw = Nothing
                File = Nothing
            End If
        Catch ex As Exception
            ' All other occuring exceptions are catched to prevent a crash.
        End Try
    End Sub

    ' Parses a GPRMC message.
    ' Returns true. The recognized sentence is
    ' transferred to an event. The parsing takes into account the "Recommended
    ' minimum specific GPS/TRANSIT data", reference: NAVSTAR GPS User Equipment
    ' Introduction public release version 3.0, September 1991, appendix A-22.
    Private Function ParseGPRMC(ByVal sentence As String) As Boolean
        ' Parse input
        Dim Words() As String = GetWords(sentence)

        ' Check if the information is valid.
        ' Instead of reading the NMEA sentence "Navigation Receiver Warning"
        ' A, B, S, V, the events "Fix Lost" and "Fix Obtained" were introduced.
        If Words(2) <> "" Then
            Select Case Words(2)
                Case "A"
                    ' Sensor data are valid.
                    RaiseEvent FixObtained()
                Case "V"
                    ' Sensor data are invalid.
                    RaiseEvent FixLost()
            End Select
        End If

        ' Even the NMEA sentence GPRMC is specified for a NMEA 1983 receiver,
        ' some receivers (e.g. Rockwell, Motorola, Garmin) send "N", "A", "D"
        ' The mode field came with NMEA 2.3; older receivers send twelve fields without it.
        If Words.Length > 12 AndAlso Words(12) <> "" Then
            Select Case Words(12)
                Case "A"
                    RaiseEvent AutonomousPositioningSystemMode()
                Case "D"
                    RaiseEvent DifferentialPositioningSystemMode()
                Case "N"
                    RaiseEvent DataNotValid()
            End Select
        End If

        ' Examine the UTC time.
        If Words(1) <> "" Then
            Dim iHour, iMinute, iSecond, iMillisecond As Integer
            iHour = CType(Words(1).Substring(0, 2), Integer)
            iMinute = CType(Words(1).Substring(2, 2), Integer)
            iSecond = CType(Words(1).Substring(4, 2), Integer)

            ' Milliseconds are the fraction after "hhmmss.", so at least one digit is needed. For
            ' example, "123519.250" and "123519.25" both give 12:35:19.250.
            If Words(1).Length > 7 Then
                iMillisecond = CType(Words(1).Substring(7).PadRight(3, "0"c).Substring(0, 3), Integer)
            End If

            ' Only the time of day comes from the sentence. Year, month and day are taken from the
            ' local clock converted to UTC.
            Dim dateTimeNow As DateTime = Date.Now
            Dim dateTimeNowUniversal As DateTime = dateTimeNow.ToUniversalTime
            Dim DateTime As New DateTime(dateTimeNowUniversal.Year, dateTimeNowUniversal.Month, dateTimeNowUniversal.Day, iHour, iMinute, iSecond, iMillisecond)
            RaiseEvent DateTimeChanged(DateTime)
        End If

        ' Examin the Speed over ground
        If Words(7) <> "" Then
            ' Convert the speed from knots to km / h.
            Dim dblSpeed As Double = Double.Parse(Words(7), mNmeaCultureInfo) * NmeaComm.KmHPerKnot
            RaiseEvent SpeedReceived(dblSpeed)
        End If

        ' Examine the Course over ground 
        If Words(8) <> "" Then
            Dim dblBearing As Double = Double.Parse(Words(8), mNmeaCultureInfo)
            RaiseEvent BearingReceived(dblBearing)
        End If

        ' Examine the Magnetic variation
        If Words(10) <> "" Then
            Dim dblMagneticVariation As Double = Double.Parse(Words(10), mNmeaCultureInfo)
            If Words(11) = "W" Then
                dblMagneticVariation = -dblMagneticVariation
            End If
            ' Convert Magnetic variation from degrees to radians
            dblMagneticVariation = dblMagneticVariation * Math.PI / 180
            RaiseEvent MagneticVariationReceived(dblMagneticVariation)
        End If

        ' Examine latitude and longitude. Parse, convert them.
        If Words(3) <> "" And Words(4) <> "" And Words(5) <> "" And Words(6) <> "" Then

            ' Latitude is ddmm.mmmm with exactly two degree digits, and longitude dddmm.mmmm with
            ' three. Example: "4830.5000" gives 48 + 30.5 / 60 = 48.508333 degrees, about 0.846630
            ' rad. Positions are reported in radians, with south and west negative.
            Dim DblLat As Double = Double.Parse(Words(3).Substring(0, 2), mNmeaCultureInfo)
            ' Handle minutes
            DblLat += Double.Parse(Words(3).Substring(2), mNmeaCultureInfo) / 60
            If Words(4) = "S" Then
                DblLat = -DblLat
            End If
            ' Convert latitude from degree to radian
            DblLat = DblLat * Math.PI / 180

            Dim DblLong As Double = Double.Parse(Words(5).Substring(0, 3), mNmeaCultureInfo)
            ' Handle minutes
            DblLong += Double.Parse(Words(5).Substring(3), mNmeaCultureInfo) / 60
            If Words(6) = "W" Then
                DblLong = -DblLong
            End If
            ' Convert longitude from degree to radians
            DblLong = DblLong * Math.PI / 180

            RaiseEvent PositionReceived(DblLat, DblLong)
        End If

        Return True
    End Function

    ' Parses a GPGGA sentence
    ' Returns true. The recognized sentence is
    ' transferred to an event. The parsing takes into account the "Global
    ' Positioning system fixed data", reference: NAVSTAR GPS User Equipment
    ' Introduction public release version 3.0, September 1991, appendix A-24.
    Private Function ParseGPGGA(ByVal sentence As String) As Boolean
        ' Parse input
        Dim Words() As String = GetWords(sentence)

        ' Check if the information is valid.
        ' The GPS quality indicator is mapped to the events "Fix Lost" and "Fix Obtained".
        If Words(6) <> "" Then
            ' Quality 1 and 2 count as a fix and 0 as none. Any other value raises neither event.
            Select Case Words(6)
                Case "1", "2"
                    ' Sensor data are valid.
                    RaiseEvent FixObtained()
                Case "0"
                    ' Sensor data are invalid.
                    RaiseEvent FixLost()
            End Select
        End If

        ' The GPS quality indicator also gives the positioning system mode.
        If Words(6) <> "" Then
            Select Case Words(6)
                Case "1"
                    RaiseEvent AutonomousPositioningSystemMode()
                Case "2"
                    RaiseEvent DifferentialPositioningSystemMode()
                Case "0"
                    RaiseEvent DataNotValid()
            End Select
        End If

        ' Examine the UTC time.
        If Words(1) <> "" Then
            Dim iHour, iMinute, iSecond, iMillisecond As Integer
            iHour = CType(Words(1).Substring(0, 2), Integer)
            iMinute = CType(Words(1).Substring(2, 2), Integer)
            iSecond = CType(Words(1).Substring(4, 2), Integer)

            If Words(1).Length > 7 Then
                iMillisecond = CType(Words(1).Substring(7).PadRight(3, "0"c).Substring(0, 3), Integer)
            End If

            Dim dateTimeNow As DateTime = Date.Now
            Dim dateTimeNowUniversal As DateTime = dateTimeNow.ToUniversalTime
            Dim DateTime As New DateTime(dateTimeNowUniversal.Year, dateTimeNowUniversal.Month, dateTimeNowUniversal.Day, iHour, iMinute, iSecond, iMillisecond)
            RaiseEvent DateTimeChanged(DateTime)
        End If

        ' Examine the altitude
        If Words(9) <> "" And Words(11) <> "" Then
            Dim dblAltSea, dblAltEllipsoid As Double
            dblAltSea = Double.Parse(Words(9), mNmeaCultureInfo)
            dblAltEllipsoid = Double.Parse(Words(11), mNmeaCultureInfo)
            RaiseEvent AltitudeReceived(dblAltSea, dblAltEllipsoid)
        End If


        ' Examine latitude and longitude. Parse, convert them.
        If Words(2) <> "" And Words(3) <> "" And Words(4) <> "" And Words(5) <> "" Then

            Dim DblLat As Double = Double.Parse(Words(2).Substring(0, 2), mNmeaCultureInfo)
            ' Handle minutes
            DblLat += Double.Parse(Words(2).Substring(2), mNmeaCultureInfo) / 60
            If Words(3) = "S" Then
                DblLat = -DblLat
            End If
            ' Convert latitude from degree to radian
            DblLat = DblLat * Math.PI / 180

            Dim DblLong As Double = Double.Parse(Words(4).Substring(0, 3), mNmeaCultureInfo)
            ' Handle minutes
            DblLong += Double.Parse(Words(4).Substring(3), mNmeaCultureInfo) / 60
            If Words(5) = "W" Then
                DblLong = -DblLong
            End If
            ' Convert longitude from degree to radians
            DblLong = DblLong * Math.PI / 180

            RaiseEvent PositionReceived(DblLat, DblLong)
        End If

        Return True
    End Function

    ' Parses a GPGLL message.
    ' Returns true. The recognized sentence is
    ' transferred to an event. The parsing takes into account the geographic
    ' position latitude/longitude, reference: NAVSTAR GPS User Equipment
    ' Introduction public release version 3.0, September 1991, appendix A-25.
    Private Function ParseGPGLL(ByVal sentence As String) As Boolean
        ' Parse input
        Dim Words() As String = GetWords(sentence)

        ' Check if the information is valid.
        ' Instead of reading the NMEA sentence "Navigation Receiver Warning"
        ' A, B, S, V, the events "Fix Lost" and "Fix Obtained" were introduced.
        If Words(6) <> "" Then
            ' Status is in word 6 and UTC time in word 5, so the sentence needs at least seven
            ' words.
            Select Case Words(6)
                Case "A"
                    ' Sensor data are valid.
                    RaiseEvent FixObtained()
                Case "V"
                    ' Sensor data are invalid.
                    RaiseEvent FixLost()
            End Select
        End If

        ' Examine the UTC time.
        If Words(5) <> "" Then
            Dim iHour, iMinute, iSecond, iMillisecond As Integer
            iHour = CType(Words(5).Substring(0, 2), Integer)
            iMinute = CType(Words(5).Substring(2, 2), Integer)
            iSecond = CType(Words(5).Substring(4, 2), Integer)

            If Words(5).Length > 7 Then
                iMillisecond = CType(Words(5).Substring(7).PadRight(3, "0"c).Substring(0, 3), Integer)
            End If

            Dim dateTimeNow As DateTime = Date.Now
            Dim dateTimeNowUniversal As DateTime = dateTimeNow.ToUniversalTime
            Dim DateTime As New DateTime(dateTimeNowUniversal.Year, dateTimeNowUniversal.Month, dateTimeNowUniversal.Day, iHour, iMinute, iSecond, iMillisecond)
            RaiseEvent DateTimeChanged(DateTime)
        End If


        ' Examine latitude and longitude. Parse, convert them.
        If Words(1) <> "" And Words(2) <> "" And Words(3) <> "" And Words(4) <> "" Then

            Dim DblLat As Double = Double.Parse(Words(1).Substring(0, 2), mNmeaCultureInfo)
            ' Handle minutes
            DblLat += Double.Parse(Words(1).Substring(2), mNmeaCultureInfo) / 60
            If Words(2) = "S" Then
                DblLat = -DblLat
            End If
            ' Convert latitude from degree to radian
            DblLat = DblLat * Math.PI / 180

            Dim DblLong As Double = Double.Parse(Words(3).Substring(0, 3), mNmeaCultureInfo)
            ' Handle minutes
            DblLong += Double.Parse(Words(3).Substring(3), mNmeaCultureInfo) / 60
            If Words(4) = "W" Then
                DblLong = -DblLong
            End If
            ' Convert longitude from degree to radians
            DblLong = DblLong * Math.PI / 180

            RaiseEvent PositionReceived(DblLat, DblLong)
        End If

        Return True
    End Function

    ' Parses a GPGSA message.
    ' Returns true. The recognized sentence is
    ' transferred to an event. The parsing takes into account the GPS DOP
    ' and active satellites, reference: NAVSTAR GPS User Equipment Introduction
    ' public release version 3.0, September 1991, appendix A-26.
    Private Function ParseGPGSA(ByVal sentence As String) As Boolean

        ' Parse input
        Dim Words() As String = GetWords(sentence)
        ' A standard GSA has 18 words: ID, mode, fix type, 12 satellite slots, PDOP, HDOP and
        ' VDOP. UBound 17 gives 12 entries, filled from words 3 to 14. The DOP values are counted
        ' from the end, so the array size follows the field count.
        Dim SatellitesUsed(UBound(Words) - 6) As Integer
        Dim iLoop As Integer
        For iLoop = 3 To UBound(Words) - 3
            ' An empty slot is reported as -1.
            If Words(iLoop) = "" Then
                SatellitesUsed(iLoop - 3) = -1
            Else
                SatellitesUsed(iLoop - 3) = CType(Words(iLoop), Integer)
            End If
        Next

        RaiseEvent SatellitesUsedReceived(SatellitesUsed)

        ' Examine the PDOP
        If Words(UBound(Words) - 2) <> "" Then
            RaiseEvent PDOPReceived(Double.Parse(Words(UBound(Words) - 2), mNmeaCultureInfo))
        End If

        ' Examine the HDOP
        If Words(UBound(Words) - 1) <> "" Then
            RaiseEvent HDOPReceived(Double.Parse(Words(UBound(Words) - 1), mNmeaCultureInfo))
        End If

        ' Examine the VDOP
        If Words(UBound(Words)) <> "" Then
            RaiseEvent VDOPReceived(Double.Parse(Words(UBound(Words)), mNmeaCultureInfo))
        End If

        Return True
    End Function

    ' Parses a GPGSV message.
    ' Returns true. The recognized sentence is
    ' transferised to an event.
    Private Function ParseGPGSV(ByVal sentence As String) As Boolean

        ' Parse input
        Dim Words() As String = Me.GetWords(sentence)
        Dim SentenceNumber, SatellitesInView, SentenceCount As Integer

        ' Extract number of GPGSV sentences, the sentence number and the number of
        ' satellites in view.
        If UBound(Words) >= 1 Then SentenceCount = CType(Words(1), Integer)
        If UBound(Words) >= 2 Then SentenceNumber = CType(Words(2), Integer)
        If UBound(Words) >= 3 Then SatellitesInView = CType(Words(3), Integer)

        ' Only the last sentence of a GPGSV sentence block causes the event.
        ' ReDIM the cache
        If SentenceNumber = 1 Or IsNothing(mPseudoRandomCode) Then
            ReDim mPseudoRandomCode(SatellitesInView - 1)
            ReDim mAzimuth(SatellitesInView - 1)
            ReDim mElevation(SatellitesInView - 1)
            ReDim mSignalToNoiseRatio(SatellitesInView - 1)
        End If

        ' ReDIM if the Satellites in view increased
        If UBound(mPseudoRandomCode) < SatellitesInView - 1 Then
            ReDim Preserve mPseudoRandomCode(SatellitesInView - 1)
            ReDim Preserve mAzimuth(SatellitesInView - 1)
            ReDim Preserve mElevation(SatellitesInView - 1)
            ReDim Preserve mSignalToNoiseRatio(SatellitesInView - 1)
        End If

        ' Read the satellite information
        Dim SatellitPassiv As Boolean

        ' Each sentence carries up to four satellites, in words 4-7, 8-11, 12-15 and 16-19, as
        ' PRN, elevation, azimuth and SNR.
        For Loops As Integer = 1 To 4
            If UBound(Words) >= Loops * 4 + 3 Then
                ' A satellite is stored only when all four of its fields are present. With an
                ' empty SNR, its slot keeps the previous value, or 0 in a new block.
                SatellitPassiv = (Words(Loops * 4) <> "") And (Words(Loops * 4 + 1) <> "") And (Words(Loops * 4 + 2) <> "") And (Words(Loops * 4 + 3) <> "")
                If SatellitPassiv = True Then
                    ' Slot index is (SentenceNumber - 1) * 4 + Loops - 1. For example, the third
                    ' satellite of sentence 2 goes to index 6.
                    mPseudoRandomCode(((SentenceNumber - 1) * 4) + Loops - 1) = CType(Words(Loops * 4), Integer)
                    mElevation(((SentenceNumber - 1) * 4) + Loops - 1) = CType(Words(Loops * 4 + 1), Integer)
                    mAzimuth(((SentenceNumber - 1) * 4) + Loops - 1) = CType(Words(Loops * 4 + 2), Integer)
                    mSignalToNoiseRatio(((SentenceNumber - 1) * 4) + Loops - 1) = CType(Words(Loops * 4 + 3), Integer)
                End If
            End If
        Next

        ' The event passes the cache arrays themselves, not copies.
        If SentenceNumber = SentenceCount Then
            RaiseEvent SatelliteReceived(SatellitesInView, mPseudoRandomCode, mAzimuth, mElevation, mSignalToNoiseRatio)
        End If

        Return True
    End Function

    ' Checks the validity of a sentence by comparing the calculated
    ' CheckSum to the transferred one.
    Private Function IsValid(ByVal sentence As String) As Boolean
        Dim transfChecksum As String

        ' GetChecksum returns Nothing when a character is above 255, because Convert.ToByte throws
        ' for it. Such a sentence counts as invalid.
        If IsNothing(GetChecksum(sentence)) = True Then
            Return False
        Else
            ' Extract transferred checksum.
            Try
                ' The two characters after the first "*" are taken. If fewer than two follow,
                ' Substring throws.
                transfChecksum = sentence.Substring(sentence.IndexOf("*") + 1, 2)
            Catch ex As Exception
                ' Invalid checksum. Not a two digit hex string or
                ' "*" not included in NMEA string.
                Return False
            End Try
            ' This is an exact string compare against the uppercase "X2" output, so a transferred
            ' "3f" does not match a computed "3F".
            Return (transfChecksum = GetChecksum(sentence))
        End If
    End Function

    ' Calculates the checksum of an NMEA 0183 message according to the XOR rule.
    Private Function GetChecksum(ByVal sentence As String) As String

        ' XOR of every character before the first "*", skipping "$". Example: "$AB*" gives 0x41
        ' Xor 0x42 = 0x03, returned as "03".
        Dim iChecksum As Integer
        For Each chr As Char In sentence
                Select Case chr
                    ' Every "$" is skipped, not only the first.
                    Case "$"c
                        ' Starting sentence symbol in NMEA 0183
                        Continue For
                    Case "*"c
                        ' Ending checksum calculation
                        Exit For
                    Case Else
                        Dim by As Byte
                        Try
                            by = Convert.ToByte(chr)
                        Catch ex As Exception
                            Return Nothing
                        End Try
                        ' For an Integer, Nothing is 0, so this branch gives the same value as 0
                        ' Xor by.
                        If iChecksum = Nothing Then
                            iChecksum = by
                        Else
                            iChecksum = iChecksum Xor by
                        End If
                        Continue For
                End Select
        Next

        Return iChecksum.ToString("X2")
    End Function

    ' Split the components of the message and transfers them as array
    Private Function GetWords(ByVal sentence As String) As String()
        ' The "*hh" trailer is cut off first, so the last field (VDOP, an SNR, the mode) holds no
        ' checksum.
        If sentence.IndexOf("*") <> -1 Then sentence = sentence.Substring(0, sentence.IndexOf("*"))
        Return sentence.Split(","c)
    End Function

#End Region


End Class
