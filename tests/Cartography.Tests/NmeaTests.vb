''' <summary>
''' The simulated NMEA receiver: RMC sentences computed from a start point, bearing and speed,
''' parsed by the receiver and raised as events.
''' </summary>
Public Class NmeaTests

    Private WithEvents mNmea As New NmeaComm
    Private ReadOnly mPositions As New List(Of Double())
    Private mSpeed As Double
    Private mBearing As Double

    Private Sub OnPosition(latitude As Double, longitude As Double) Handles mNmea.PositionReceived
        SyncLock mPositions
            mPositions.Add({latitude, longitude})
        End SyncLock
    End Sub

    Private Sub OnSpeed(speed As Double) Handles mNmea.SpeedReceived
        mSpeed = speed
    End Sub

    Private Sub OnBearing(bearing As Double) Handles mNmea.BearingReceived
        mBearing = bearing
    End Sub

    <Fact>
    Public Sub SimulationRaisesMovingPositions()
        Dim log As String = Path.GetTempFileName()
        Try
            mNmea.StartReceiveSimulation(New GeoCoordRad(Rad(7.6869), Rad(45.0703)), 45, 3600, FunctionsMap.SetDatumDefault(), 100, log)
            Threading.Thread.Sleep(800)
            mNmea.StopReceive()
            Threading.Thread.Sleep(300)

            Dim positions As Double()()
            SyncLock mPositions
                positions = mPositions.ToArray
            End SyncLock
            Assert.True(positions.Length >= 3, "positions: " & positions.Length)
            ' The first position is the start (to the 0.0001' of the sentence), the later ones lie north-east of it.
            Assert.Equal(45.0703, Deg(positions(0)(0)), 5)
            Assert.Equal(7.6869, Deg(positions(0)(1)), 5)
            Assert.True(positions.Last()(0) > positions(0)(0) AndAlso positions.Last()(1) > positions(0)(1))
            Assert.Equal(3600, mSpeed, 3)
            Assert.Equal(45.0, mBearing)
            ' Each sentence, as logged, carries the XOR checksum of the characters between "$" and "*".
            Dim sentence As String = File.ReadAllLines(log).First
            Assert.StartsWith("$GPRMC,", sentence)
            Dim body As String = sentence.Substring(1, sentence.IndexOf("*"c) - 1)
            Dim sum As Integer = body.Aggregate(0, Function(acc, c) acc Xor AscW(c))
            Assert.Equal(sum.ToString("X2"), sentence.Substring(sentence.IndexOf("*"c) + 1))

            ' Started again while the stopped worker still sleeps, that worker ends: in one second
            ' only the new one raises positions, at 0 and 0.6 s.
            mNmea.StartReceiveSimulation(New GeoCoordRad(Rad(7.6869), Rad(45.0703)), 45, 3600, FunctionsMap.SetDatumDefault(), 600)
            Threading.Thread.Sleep(900)
            mNmea.StopReceive()
            Dim restart As Integer
            SyncLock mPositions
                restart = mPositions.Count
            End SyncLock
            mNmea.StartReceiveSimulation(New GeoCoordRad(Rad(7.6869), Rad(45.0703)), 45, 3600, FunctionsMap.SetDatumDefault(), 600)
            Threading.Thread.Sleep(1000)
            mNmea.StopReceive()
            Threading.Thread.Sleep(700)
            SyncLock mPositions
                Assert.InRange(mPositions.Count - restart, 1, 2)
            End SyncLock

        Finally
            File.Delete(log)
        End Try
    End Sub

    <Fact>
    Public Sub StopWithoutReceptionIsRefused()
        Assert.Equal(NmeaComm.ActiveType.NoActive, mNmea.Active)
        Assert.Throws(Of Exception)(Sub() mNmea.StopReceive())
    End Sub

End Class
