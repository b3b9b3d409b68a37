Imports System.IO.Ports
Imports System.Runtime.InteropServices

''' <summary>
''' The NMEA receiver on a serial port: the port is the slave side of a pseudo-terminal opened here,
''' and the test writes a GPS receiver's sentences into its master side.
''' </summary>
Public Class NmeaSerialTests

    Private Const O_RDWR As Integer = 2
    Private Const O_NOCTTY As Integer = &H100

    <DllImport("libc", SetLastError:=True)>
    Private Shared Function posix_openpt(flags As Integer) As Integer
    End Function
    <DllImport("libc")>
    Private Shared Function grantpt(fd As Integer) As Integer
    End Function
    <DllImport("libc")>
    Private Shared Function unlockpt(fd As Integer) As Integer
    End Function
    <DllImport("libc")>
    Private Shared Function ptsname(fd As Integer) As IntPtr
    End Function
    <DllImport("libc")>
    Private Shared Function write(fd As Integer, buf As Byte(), count As IntPtr) As IntPtr
    End Function
    <DllImport("libc")>
    Private Shared Function close(fd As Integer) As Integer
    End Function
    <DllImport("__Internal")>
    Private Shared Sub mono_dllmap_insert(assembly As IntPtr, dll As String, func As String, tdll As String, tfunc As String)
    End Sub

    Private WithEvents mNmea As New NmeaComm
    Private ReadOnly mPositions As New List(Of Double())
    Private mAltitude As Double
    Private mSatellites As Integer
    Private mFailure As Exception
    Private ReadOnly mTimes As New List(Of TimeSpan)

    Private Sub OnPosition(latitude As Double, longitude As Double) Handles mNmea.PositionReceived
        SyncLock mPositions
            mPositions.Add({latitude, longitude})
        End SyncLock
    End Sub

    Private Sub OnAltitude(altSea As Double, altEllipsoid As Double) Handles mNmea.AltitudeReceived
        mAltitude = altSea
    End Sub

    Private Sub OnSatellites(numChannels As Integer, prn() As Integer, azimuth() As Integer, elevation() As Integer, snr() As Integer) Handles mNmea.SatelliteReceived
        mSatellites = numChannels
    End Sub

    Private Sub OnFailed(ex As Exception) Handles mNmea.NmeaCommFailed
        mFailure = ex
    End Sub

    Private Sub OnDateTime(time As DateTime) Handles mNmea.DateTimeChanged
        SyncLock mTimes
            mTimes.Add(time.TimeOfDay)
        End SyncLock
    End Sub

    Private Shared Function Sentence(body As String) As String
        Return "$" & body & "*" & body.Aggregate(0, Function(acc, c) acc Xor AscW(c)).ToString("X2") & vbCrLf
    End Function

    ''' <summary>Starts the receiver on the slave side of a new pseudo-terminal and returns its master side.</summary>
    Private Function StartOnPseudoTerminal() As Integer
        ' Mono 6.8 sets DTR/RTS with modem-control ioctls, which a pseudo-terminal refuses, so
        ' SerialPort.Open fails on it (later Mono versions let a pseudo-terminal pass). As there,
        ' the signal request here only checks that the port is a terminal.
        mono_dllmap_insert(IntPtr.Zero, "MonoPosixHelper", "set_signal", "libMonoPosixHelper.so", "isatty")
        Dim master As Integer = posix_openpt(O_RDWR Or O_NOCTTY)
        Assert.True(master >= 0 AndAlso grantpt(master) = 0 AndAlso unlockpt(master) = 0)
        mNmea.StartReceive(Marshal.PtrToStringAnsi(ptsname(master)), 4800, 8, Parity.None, StopBits.One, 4096, 4096)
        Return master
    End Function

    <Fact>
    Public Sub SerialPortPositionsArriveAndBadChecksumIsDropped()
        Dim master As Integer = StartOnPseudoTerminal()
        Try
            ' Torino at 239.5 m with 3 satellites, and an RMC whose latitude was garbled after its
            ' checksum was computed (so 0.07 N would be reported if the checksum were not checked).
            Dim data As Byte() = Text.Encoding.ASCII.GetBytes(
                Sentence("GPGGA,101530.000,4504.2180,N,00741.2140,E,1,03,1.2,239.5,M,48.1,M,,") &
                Sentence("GPGSV,1,1,03,05,40,083,46,12,71,210,42,25,18,315,38") &
                Sentence("GPRMC,101530.000,A,4504.2180,N,00741.2140,E,0.0,0.0,010125,,,A").Replace("4504", "0004") &
                Sentence("GPRMC,101531.000,A,4504.2180,N,00741.2140,E,10.0,45.0,010125,,,A") &
                Sentence("GPGGA,101532.25,4504.2180,N,00741.2140,E,1,03,1.2,239.5,M,48.1,M,,") &
                Sentence("GPRMC,101533.5,A,4504.2180,N,00741.2140,E,10.0,45.0,010125,,"))
            Dim until As Date = Date.Now.AddSeconds(5)
            Do While mPositions.Count < 2 AndAlso Date.Now < until
                write(master, data, New IntPtr(data.Length))
                Threading.Thread.Sleep(300)
            Loop
            mNmea.StopReceive()
            Threading.Thread.Sleep(300)

            Assert.Null(mFailure)
            Dim positions As Double()()
            SyncLock mPositions
                positions = mPositions.ToArray
            End SyncLock
            Assert.True(positions.Length >= 2, "positions: " & positions.Length)
            For Each p As Double() In positions
                Assert.Equal(45.0703, Deg(p(0)), 6)
                Assert.Equal(7.6869, Deg(p(1)), 6)
            Next
            Assert.Equal(239.5, mAltitude)
            Assert.Equal(3, mSatellites)
            ' The fraction of a second is read as a fraction, from a GGA and from an RMC in its
            ' older form without the mode field.
            SyncLock mTimes
                Assert.Contains(New TimeSpan(0, 10, 15, 32, 250), mTimes)
                Assert.Contains(New TimeSpan(0, 10, 15, 33, 500), mTimes)
            End SyncLock

        Finally
            close(master)
        End Try
    End Sub

    <Fact>
    Public Sub SentencesSplitAcrossChunksRaiseTheirPositionOnce()
        Dim master As Integer = StartOnPseudoTerminal()
        Dim send = Sub(chunk As String)
                       write(master, Text.Encoding.ASCII.GetBytes(chunk), New IntPtr(chunk.Length))
                       Threading.Thread.Sleep(500)
                   End Sub
        Try
            ' Torino until the port is open and its position arrives.
            Dim until As Date = Date.Now.AddSeconds(5)
            Do While mPositions.Count = 0 AndAlso Date.Now < until
                send(Sentence("GPGGA,101530.000,4504.2180,N,00741.2140,E,1,03,1.2,239.5,M,48.1,M,,"))
            Loop
            ' Then Milano up to its checksum, its line end with the start of Roma, and the rest of
            ' Roma. The last two chunks do not start with "$", and no sentence may be parsed twice.
            Dim roma As String = Sentence("GPGGA,101532.000,4153.6000,N,01229.5000,E,1,03,1.2,21.0,M,48.1,M,,")
            send(Sentence("GPGGA,101531.000,4527.8520,N,00911.3400,E,1,03,1.2,120.0,M,48.1,M,,").TrimEnd())
            send(vbCrLf & roma.Substring(0, 20))
            send(roma.Substring(20))
            mNmea.StopReceive()
            Threading.Thread.Sleep(300)

            Assert.Null(mFailure)
            Dim latitudes As Double()
            SyncLock mPositions
                latitudes = mPositions.Select(Function(p) Math.Round(Deg(p(0)), 4)).ToArray
            End SyncLock
            Assert.Equal(1, latitudes.Count(Function(lat) lat = 45.4642))
            Assert.Equal(1, latitudes.Count(Function(lat) lat = 41.8933))
        Finally
            close(master)
        End Try
    End Sub

End Class
