' Stand-in for the MT8855A instrument class library (simulated test set): measurements, results, export, calibration, PESQ.
' A run measures on a background thread, round after round, the enabled measurements of the unit's configuration through
' the simulated DUT (MT8855.Dut.vb). Its events go to the synchronization context of the thread that opened the unit (the
' program's UI thread), a round's together, and the next round waits until they are handled; without one they are raised
' on the run's thread.
Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports System.Xml
Imports System.Xml.Serialization

Namespace Rendalor.SELNOVAN.MT8855x.TestSet
  Partial Public Class MT8855

    Public Event MeasurementsStarted(ByVal sender As MT8855)
    Public Event MeasurementsStopped(ByVal sender As MT8855)
    Public Event MeasurementRoundComplete(ByVal sender As MT8855)
    Public Event LevelMeasurementResultUpdated(ByVal sender As MT8855, ByVal e As EventArgs)
    Public Event ThdMeasurementResultUpdated(ByVal sender As MT8855, ByVal e As EventArgs)
    Public Event ThdPlusNMeasurementResultUpdated(ByVal sender As MT8855, ByVal e As EventArgs)
    Public Event SinadMeasurementResultUpdated(ByVal sender As MT8855, ByVal e As EventArgs)
    Public Event StereoSeparationMeasurementResultUpdated(ByVal sender As MT8855, ByVal e As EventArgs)
    Public Event StereoPhaseMeasurementResultUpdated(ByVal sender As MT8855, ByVal e As EventArgs)
    Public Event PesqMeasurementResultUpdated(ByVal sender As MT8855, ByVal e As EventArgs)
    Public Event FFTMeasurementResultUpdated(ByVal sender As MT8855, ByVal e As EventArgs)
    Public Event FrequencyResponseMeasurementResultUpdated(ByVal sender As MT8855, ByVal e As EventArgs)
    Public Event THDPlusNvsFrequencyMeasurementResultUpdated(ByVal sender As MT8855, ByVal e As EventArgs)
    Public Event THDPlusNvsLevelMeasurementResultUpdated(ByVal sender As MT8855, ByVal e As EventArgs)
    Public Event PesqCalibrationComplete(ByVal sender As MT8855, ByVal automaticCalibration As Boolean)

    Private Const FftPoints As Integer = 1024
    Private ReadOnly mMeasureLock As New Object()
    Private ReadOnly mMeasureContext As SynchronizationContext = SynchronizationContext.Current
    ''' <summary>Number of the run now going; StopMeasurements and the end of a run move it on.</summary>
    Private mMeasureRun As Integer
    Private mMeasuring As Boolean
    ''' <summary>The results of the last round, by result type.</summary>
    Private mResults As New Dictionary(Of Type, Object)
    Private mPassThroughCalibrated As Boolean

#Region "Running"
    Public Function RunMeasurementsOnce() As StatusCode
      Return StartRun("RunMeasurementsOnce", 1)
    End Function

    Public Function RunMeasurementsNTimes(ByVal n As Byte) As StatusCode
      Return If(n = 0, StatusCode.invalidParameterPassed, StartRun("RunMeasurementsNTimes", n))
    End Function

    Public Function RunMeasurementsContinuously() As StatusCode
      Return StartRun("RunMeasurementsContinuously", 0)
    End Function

    Public Function StopMeasurements() As StatusCode
      LogCommand("StopMeasurements")
      SyncLock mMeasureLock
        If Not mMeasuring Then Return StatusCode.Success
        mMeasuring = False : mMeasureRun += 1
        Monitor.PulseAll(mMeasureLock)
      End SyncLock
      Deliver(0, Sub() RaiseEvent MeasurementsStopped(Me), False)
      Return StatusCode.Success
    End Function

    Public Function MeasurementsRunning() As Boolean
      Return mMeasuring
    End Function

    ''' <summary>Why the unit cannot measure with settings s now (Success: it can).</summary>
    Private Function CanMeasure(ByVal s As InstrumentSettings) As StatusCode
      If Not mConnected Then Return StatusCode.NoTestSet
      If PassThroughModeEnabled AndAlso Not mPassThroughCalibrated Then Return StatusCode.PassThroughModeEnabled
      If s.bluetoothConfig.bluetoothConnectionEnabled AndAlso Array.IndexOf(LinkStates, ConnectionState) < 0 Then Return StatusCode.NotConnectedToSimulator
      If s.CurrentMeasurementConfig.pesqMeasurementEnabled AndAlso Not mEnabledOptions.Contains(PesqOption) Then Return StatusCode.PesqOptionNotEnabled
      Return StatusCode.Success
    End Function

    ''' <summary>Starts a run of rounds rounds (0: until stopped) on a background thread.</summary>
    Private Function StartRun(ByVal command As String, ByVal rounds As Integer) As StatusCode
      LogCommand(command)
      Dim run As Integer
      SyncLock mMeasureLock
        If mMeasuring Then Return StatusCode.measurementsAlreadyRunning
        Dim status As StatusCode = CanMeasure(Current)
        If status <> StatusCode.Success Then Return status
        mMeasuring = True : mMeasureRun += 1 : run = mMeasureRun
      End SyncLock
      Dim t As New Thread(Sub() Measure(run, rounds))
      t.IsBackground = True
      t.Start()
      Return StatusCode.Success
    End Function

    ''' <summary>Run run: each round after its measuring time, MeasurementRoundComplete between rounds, MeasurementsStopped at the end.</summary>
    Private Sub Measure(ByVal run As Integer, ByVal rounds As Integer)
      Dim averages As New Dictionary(Of String, List(Of Double()))
      Dim rnd As New Random()
      Dim round As Integer, last As Boolean
      Deliver(run, Sub() RaiseEvent MeasurementsStarted(Me), True)
      Do
        If Not MeasureWait(run, RoundMs(Current.CurrentMeasurementConfig)) Then Return
        Dim s As InstrumentSettings = Current
        If CanMeasure(s) <> StatusCode.Success Then Exit Do
        If s.bluetoothConfig.bluetoothConnectionEnabled AndAlso ConnectionState <> BluetoothConnectionState.Connected Then Continue Do
        Dim results As New Dictionary(Of Type, Object), raise As New List(Of Action)
        MeasureRound(s, averages, rnd, results, raise)
        round += 1
        last = (rounds > 0 AndAlso round >= rounds)
        If Not last Then raise.Add(Sub() RaiseEvent MeasurementRoundComplete(Me))
        SyncLock mMeasureLock
          If run <> mMeasureRun Then Return
          mResults = results
        End SyncLock
        Deliver(run, Sub() raise.ForEach(Sub(a) a()), True)
      Loop Until last
      SyncLock mMeasureLock
        If run <> mMeasureRun Then Return
        mMeasuring = False : mMeasureRun += 1
      End SyncLock
      Deliver(0, Sub() RaiseEvent MeasurementsStopped(Me), False)
    End Sub

    ''' <summary>Waits ms within run run; False when the run has been stopped meanwhile.</summary>
    Private Function MeasureWait(ByVal run As Integer, ByVal ms As Integer) As Boolean
      Dim until As Date = Date.UtcNow.AddMilliseconds(ms)
      SyncLock mMeasureLock
        Do While run = mMeasureRun
          Dim left As Double = (until - Date.UtcNow).TotalMilliseconds
          If left <= 0 Then Return True
          Monitor.Wait(mMeasureLock, CInt(Math.Ceiling(left)))
        Loop
      End SyncLock
      Return False
    End Function

    ''' <summary>Raises the events of batch in the unit's context, waiting until they are handled when wait; they are
    ''' dropped when run is over by then (run 0: never).</summary>
    Private Sub Deliver(ByVal run As Integer, ByVal batch As Action, ByVal wait As Boolean)
      Dim go As Action = Sub()
                           If run = 0 OrElse run = mMeasureRun Then batch()
                         End Sub
      If mMeasureContext Is Nothing Then go() : Return
      Dim done As Boolean
      Try
        mMeasureContext.Post(Sub(o)
                               Try
                                 go()
                               Finally
                                 SyncLock mMeasureLock
                                   done = True
                                   Monitor.PulseAll(mMeasureLock)
                                 End SyncLock
                               End Try
                             End Sub, Nothing)
      Catch ex As InvalidOperationException
        Return ' the program's windows are gone
      End Try
      If Not wait Then Return
      SyncLock mMeasureLock
        Do Until done
          Monitor.Wait(mMeasureLock)
        Loop
      End SyncLock
    End Sub

    ''' <summary>Measuring time of a round: 250 ms and 10 ms per sweep point, at most 5 s.</summary>
    Private Shared Function RoundMs(ByVal c As MeasurementConfiguration) As Integer
      Dim n As Integer
      If c.frequencyResponseMeasurementEnabled Then n += SweepPoints(c.frequencyResponseMeasurementConfiguration).Length
      If c.thdPlusNvsFrequencyMeasurementEnabled Then n += c.thdPlusNvsFrequencyMeasurementConfiguration.NumberOfFrequencySteps + 1
      If c.thdPlusNvsLevelMeasurementEnabled Then n += c.thdPlusNvsLevelMeasurementConfiguration.NumberOfLevelSteps + 1
      Return Math.Min(5000, 250 + 10 * n)
    End Function
#End Region

#Region "A round"
    ''' <summary>Measures every enabled measurement of s once: its result into results, its event into raise.</summary>
    Private Sub MeasureRound(ByVal s As InstrumentSettings, ByVal averages As Dictionary(Of String, List(Of Double())), ByVal rnd As Random, ByVal results As Dictionary(Of Type, Object), ByVal raise As List(Of Action))
      Dim c As MeasurementConfiguration = s.CurrentMeasurementConfig
      Dim st As Boolean = ComputeApplicable(s).stereoPhaseMeasurementApplicable
      Dim p As New AudioPath(s, st, rnd)
      Dim fRef As UShort = c.numericMeasurementConfiguration.referenceFrequency, f0 As Double = fRef, L As Double = p.LevelDb
      Dim levelUnits As MeasurementLevelUnits = If(p.BluetoothIn, MeasurementLevelUnits.dBm, MeasurementLevelUnits.Vrms)
      Dim units As Func(Of Double, Single) = Function(db) CSng(If(p.BluetoothIn, db, 10 ^ (db / 20)))
      Dim put As Action(Of Object, Action) = Sub(r, e)
                                               results(r.GetType()) = r
                                               raise.Add(e)
                                             End Sub
      Dim v() As Double

      If c.levelMeasurementEnabled Then
        Dim r As LevelMeasurementResult, lc As LevelMeasurementConfiguration = c.levelMeasurementConfiguration, ll As LevelMeasurementLimits = c.levelMeasurementLimits
        Dim f() As UShort = {fRef, lc.frequency1, lc.frequency2, lc.frequency3, lc.frequency4}
        Dim en() As Boolean = {True, lc.frequency1Enabled, lc.frequency2Enabled, lc.frequency3Enabled, lc.frequency4Enabled}
        Dim lo() As Single = {If(p.BluetoothIn, ll.referenceFrequencyLowerLimitBluetooth, ll.referenceFrequencyLowerLimitAnalogue), ll.frequency1LowerLimit, ll.frequency2LowerLimit, ll.frequency3LowerLimit, ll.frequency4LowerLimit}
        Dim hi() As Single = {If(p.BluetoothIn, ll.referenceFrequencyUpperLimitBluetooth, ll.referenceFrequencyUpperLimitAnalogue), ll.frequency1UpperLimit, ll.frequency2UpperLimit, ll.frequency3UpperLimit, ll.frequency4UpperLimit}
        v = New Double(9) {}
        For i As Integer = 0 To 9
          If i < 5 OrElse st Then v(i) = p.Measured(f(i Mod 5), L, i >= 5)
        Next
        v = Averaged(averages, "Level", v, lc.averagingEnabled, lc.averagingNumber, r.avgSize, r.avgCount, r.avgComplete)
        ' Left then right: the reference level in the result units, the others in dB re the reference.
        Dim x(9) As Single, k(9) As MeasurementResultLimitCheckStatus
        r.limitCheckStatus = MeasurementResultLimitCheckStatus.NotApplicable
        For i As Integer = 0 To 9
          Dim j As Integer = i Mod 5
          k(i) = MeasurementResultLimitCheckStatus.NotApplicable
          If i >= 5 AndAlso Not st Then Continue For
          x(i) = If(j = 0, units(v(i)), CSng(v(i) - v(i - j)))
          k(i) = Check(lc.limitCheckingEnabled AndAlso en(j), x(i), lo(j), hi(j))
          r.limitCheckStatus = Worst(r.limitCheckStatus, k(i))
        Next
        With r
          .enabled = True : .stereo = st : .resultUnits = levelUnits : .referenceResultFrequency = fRef
          .leftChannelReferenceResult = x(0) : .leftChannelReferenceLimitCheckStatus = k(0) : .rightChannelReferenceResult = x(5) : .rightChannelReferenceLimitCheckStatus = k(5)
          .relative1ResultEnabled = en(1) : .relative1ResultFrequency = f(1) : .leftChannelRelative1Result = x(1) : .leftChannelRelative1LimitCheckStatus = k(1) : .rightChannelRelative1Result = x(6) : .rightChannelRelative1LimitCheckStatus = k(6)
          .relative2ResultEnabled = en(2) : .relative2ResultFrequency = f(2) : .leftChannelRelative2Result = x(2) : .leftChannelRelative2LimitCheckStatus = k(2) : .rightChannelRelative2Result = x(7) : .rightChannelRelative2LimitCheckStatus = k(7)
          .relative3ResultEnabled = en(3) : .relative3ResultFrequency = f(3) : .leftChannelRelative3Result = x(3) : .leftChannelRelative3LimitCheckStatus = k(3) : .rightChannelRelative3Result = x(8) : .rightChannelRelative3LimitCheckStatus = k(8)
          .relative4ResultEnabled = en(4) : .relative4ResultFrequency = f(4) : .leftChannelRelative4Result = x(4) : .leftChannelRelative4LimitCheckStatus = k(4) : .rightChannelRelative4Result = x(9) : .rightChannelRelative4LimitCheckStatus = k(9)
        End With
        put(r, Sub() RaiseEvent LevelMeasurementResultUpdated(Me, EventArgs.Empty))
      End If

      If c.thdMeasurementEnabled Then
        Dim r As ThdMeasurementResult, tc As ThdMeasurementConfiguration = c.thdMeasurementConfiguration
        Dim n As Integer = If(tc.harmonicSelection = ThdMeasurementHarmonicSelection.UserSet, Math.Max(1, tc.numberOfHarmonics), 0)
        v = Averaged(averages, "Thd", {p.Distortion(f0, L, False, n, False), If(st, p.Distortion(f0, L, True, n, False), 1)}, tc.averagingEnabled, tc.averagingNumber, r.avgSize, r.avgCount, r.avgComplete)
        r.enabled = True : r.stereo = st : r.resultUnits = tc.resultUnits
        TwoChannels(InUnits(v, tc.resultUnits), st, tc.limitCheckingEnabled, Double.NegativeInfinity, c.thdMeasurementLimits.upperLimit, r.leftChannelResult, r.rightChannelResult, r.leftChannelLimitCheckStatus, r.rightChannelLimitCheckStatus, r.limitCheckStatus)
        put(r, Sub() RaiseEvent ThdMeasurementResultUpdated(Me, EventArgs.Empty))
      End If

      If c.thdPlusNMeasurementEnabled Then
        Dim r As ThdPlusNMeasurementResult, tc As ThdPlusNMeasurementConfiguration = c.thdPlusNMeasurementConfiguration
        v = Averaged(averages, "ThdPlusN", ThdNSweep(p, {f0}, {L}), tc.averagingEnabled, tc.averagingNumber, r.avgSize, r.avgCount, r.avgComplete)
        r.enabled = True : r.stereo = st : r.resultUnits = tc.resultUnits
        TwoChannels(InUnits(v, tc.resultUnits), st, tc.limitCheckingEnabled, Double.NegativeInfinity, c.thdPlusNMeasurementLimits.upperLimit, r.leftChannelResult, r.rightChannelResult, r.leftChannelLimitCheckStatus, r.rightChannelLimitCheckStatus, r.limitCheckStatus)
        put(r, Sub() RaiseEvent ThdPlusNMeasurementResultUpdated(Me, EventArgs.Empty))
      End If

      If c.sinadMeasurementEnabled Then
        Dim r As SinadMeasurementResult, sc As SinadMeasurementConfiguration = c.sinadMeasurementConfiguration
        v = Averaged(averages, "Sinad", InUnits(ThdNSweep(p, {f0}, {L}), ThdMeasurementResultUnits.dB), sc.averagingEnabled, sc.averagingNumber, r.avgSize, r.avgCount, r.avgComplete)
        r.enabled = True : r.stereo = st
        TwoChannels(Array.ConvertAll(v, Function(x) -x), st, sc.limitCheckingEnabled, c.sinadMeasurementLimits.lowerLimit, Double.PositiveInfinity, r.leftChannelResult, r.rightChannelResult, r.leftChannelLimitCheckStatus, r.rightChannelLimitCheckStatus, r.limitCheckStatus)
        put(r, Sub() RaiseEvent SinadMeasurementResultUpdated(Me, EventArgs.Empty))
      End If

      If c.stereoSeparationMeasurementEnabled AndAlso st Then
        Dim r As StereoSeparationMeasurementResult, sc As StereoSeparationMeasurementConfiguration = c.stereoSeparationMeasurementConfiguration
        v = Averaged(averages, "StereoSeparation", {p.Separation(f0, sc.measuredChannel = StereoSeparationMeasurementChannel.Right)}, sc.averagingEnabled, sc.averagingNumber, r.avgSize, r.avgCount, r.avgComplete)
        r.enabled = True : r.result = CSng(v(0))
        r.limitCheckStatus = Check(sc.limitCheckingEnabled, r.result, c.stereoSeparationMeasurementLimits.lowerLimit, Double.PositiveInfinity)
        put(r, Sub() RaiseEvent StereoSeparationMeasurementResultUpdated(Me, EventArgs.Empty))
      End If

      If c.stereoPhaseMeasurementEnabled AndAlso st Then
        Dim r As StereoPhaseMeasurementResult, sc As StereoPhaseMeasurementConfiguration = c.stereoPhaseMeasurementConfiguration
        v = Averaged(averages, "StereoPhase", {p.Phase(f0)}, sc.averagingEnabled, sc.averagingNumber, r.avgSize, r.avgCount, r.avgComplete)
        r.enabled = True : r.result = CInt(v(0))
        r.limitCheckStatus = Check(sc.limitCheckingEnabled, Math.Abs(r.result), Double.NegativeInfinity, c.stereoPhaseMeasurementLimits.limit)
        put(r, Sub() RaiseEvent StereoPhaseMeasurementResultUpdated(Me, EventArgs.Empty))
      End If

      If c.fftMeasurementEnabled Then
        Dim r As FftMeasurementResult
        r.enabled = True : r.stereo = st : r.samplingFrequency = CSng(p.Fs) : r.numberOfPoints = FftPoints
        r.frequencyPoints = New Single(FftPoints - 1) {}
        For i As Integer = 0 To FftPoints - 1
          r.frequencyPoints(i) = CSng(i * p.Fs / (2 * FftPoints))
        Next
        r.leftChannelResults = p.Spectrum(f0, False, FftPoints)
        r.rightChannelResults = If(st, p.Spectrum(f0, True, FftPoints), New Single(FftPoints - 1) {})
        put(r, Sub() RaiseEvent FFTMeasurementResultUpdated(Me, EventArgs.Empty))
      End If

      If c.frequencyResponseMeasurementEnabled Then
        Dim r As FrequencyResponseMeasurementResult, fc As FrequencyResponseMeasurementConfiguration = c.frequencyResponseMeasurementConfiguration
        Dim f() As Double = SweepPoints(fc), n As Integer = f.Length, m As Integer = Math.Max(1, n)
        ' The two reference levels, then the left and the right response in dB re their reference.
        v = New Double(2 * m + 1) {}
        v(0) = p.Measured(fc.referenceFrequency, L, False)
        If st Then v(1) = p.Measured(fc.referenceFrequency, L, True)
        For i As Integer = 0 To n - 1
          v(2 + i) = p.Measured(f(i), L, False) - v(0)
          If st Then v(2 + m + i) = p.Measured(f(i), L, True) - v(1)
        Next
        v = Averaged(averages, "FrequencyResponse", v, fc.averagingEnabled, fc.averagingNumber, r.avgSize, r.avgCount, r.avgComplete)
        With r
          .enabled = True : .stereo = st : .numberOfPoints = n : .TotalNumberOfSteps = m - 1
          .channelReferenceUnits = levelUnits : .leftChannelReference = units(v(0)) : .rightChannelReference = If(st, units(v(1)), 0)
          .leftChannelResults = Part(v, 2, m, True) : .rightChannelResults = Part(v, 2 + m, m, st)
          .frequencyPoints = New Long(m - 1) {}
          .limitCheckStatus = MeasurementResultLimitCheckStatus.NotApplicable
          For i As Integer = 0 To n - 1
            .frequencyPoints(i) = CLng(f(i))
            If fc.limitCheckingEnabled Then .limitCheckStatus = Worst(Worst(.limitCheckStatus, FrCheck(c.frequencyResponseMeasurementLimits, f(i), .leftChannelResults(i))),
              If(st, FrCheck(c.frequencyResponseMeasurementLimits, f(i), .rightChannelResults(i)), MeasurementResultLimitCheckStatus.NotApplicable))
          Next
        End With
        put(r, Sub() RaiseEvent FrequencyResponseMeasurementResultUpdated(Me, EventArgs.Empty))
      End If

      If c.thdPlusNvsFrequencyMeasurementEnabled Then
        Dim r As ThdPlusNvsFrequencyMeasurementResult, tc As ThdPlusNvsFrequencyMeasurementConfiguration = c.thdPlusNvsFrequencyMeasurementConfiguration
        Dim f() As Double = Array.ConvertAll(Steps(tc.StartFrequency, tc.StopFrequency, tc.NumberOfFrequencySteps, True), Function(x) Math.Round(x))
        v = InUnits(Averaged(averages, "ThdPlusNvsFrequency", ThdNSweep(p, f, Array.ConvertAll(f, Function(x) CDbl(tc.level))), tc.averagingEnabled, tc.averagingNumber, r.avgSize, r.avgCount, r.avgComplete), tc.resultUnits)
        r.enabled = True : r.stereo = st : r.NumberOfPoints = f.Length : r.TotalNumberOfSteps = f.Length - 1
        r.frequencyPoints = Array.ConvertAll(f, Function(x) CUShort(x))
        r.leftChannelResults = Part(v, 0, f.Length, True) : r.rightChannelResults = Part(v, f.Length, f.Length, st)
        put(r, Sub() RaiseEvent THDPlusNvsFrequencyMeasurementResultUpdated(Me, EventArgs.Empty))
      End If

      If c.thdPlusNvsLevelMeasurementEnabled Then
        Dim r As ThdPlusNvsLevelMeasurementResult, tc As ThdPlusNvsLevelMeasurementConfiguration = c.thdPlusNvsLevelMeasurementConfiguration
        Dim lv() As Double = Steps(tc.StartLevel, tc.StopLevel, tc.NumberOfLevelSteps, False)
        v = InUnits(Averaged(averages, "ThdPlusNvsLevel", ThdNSweep(p, Array.ConvertAll(lv, Function(x) CDbl(tc.frequency)), lv), tc.averagingEnabled, tc.averagingNumber, r.avgSize, r.avgCount, r.avgComplete), tc.resultUnits)
        r.enabled = True : r.stereo = st : r.NumberOfPoints = lv.Length : r.TotalNumberOfSteps = lv.Length - 1
        r.levelValues = Part(lv, 0, lv.Length, True)
        r.leftChannelResults = Part(v, 0, lv.Length, True) : r.rightChannelResults = Part(v, lv.Length, lv.Length, st)
        put(r, Sub() RaiseEvent THDPlusNvsLevelMeasurementResultUpdated(Me, EventArgs.Empty))
      End If
    End Sub

    ''' <summary>THD+N ratios, left then right (1 when mono), for tones of levels(i) dB at f(i).</summary>
    Private Shared Function ThdNSweep(ByVal p As AudioPath, ByVal f() As Double, ByVal levels() As Double) As Double()
      Dim n As Integer = f.Length, v(2 * n - 1) As Double
      For i As Integer = 0 To n - 1
        v(i) = p.Distortion(f(i), levels(i), False, 0, True)
        v(n + i) = If(p.Stereo, p.Distortion(f(i), levels(i), True, 0, True), 1)
      Next
      Return v
    End Function

    ''' <summary>Distortion ratios in percent or dB.</summary>
    Private Shared Function InUnits(ByVal v() As Double, ByVal units As ThdMeasurementResultUnits) As Double()
      Return Array.ConvertAll(v, Function(x) If(units = ThdMeasurementResultUnits.dB, 20 * Math.Log10(x), 100 * x))
    End Function

    ''' <summary>Frequencies of a frequency response sweep: the list, or the steps from start to stop.</summary>
    Private Shared Function SweepPoints(ByVal fc As FrequencyResponseMeasurementConfiguration) As Double()
      If fc.sweepType <> FrequencyResponseMeasurementSweepType.Swept Then Return Array.ConvertAll(If(fc.frequencyList, New UShort() {}), Function(x) CDbl(x))
      Return Array.ConvertAll(Steps(fc.StartFrequency, fc.StopFrequency, fc.NumberOfFrequencySteps, fc.FrequencyScale = FrequencyResponseMeasurementFrequencyScale.Logarithmic), Function(x) Math.Round(x))
    End Function

    ''' <summary>from, to and count steps (at least one) between them, even or (log) by equal ratios.</summary>
    Private Shared Function Steps(ByVal from As Double, ByVal [to] As Double, ByVal count As Integer, ByVal log As Boolean) As Double()
      count = Math.Max(1, count)
      Dim r(count) As Double
      For i As Integer = 0 To count
        r(i) = If(log AndAlso from > 0 AndAlso [to] > 0, from * ([to] / from) ^ (i / count), from + ([to] - from) * i / count)
      Next
      Return r
    End Function

    ''' <summary>count values of v from start; zeros when not wanted (the right channel of a mono result).</summary>
    Private Shared Function Part(ByVal v() As Double, ByVal start As Integer, ByVal count As Integer, ByVal wanted As Boolean) As Single()
      Dim r(count - 1) As Single
      For i As Integer = 0 To If(wanted, count - 1, -1)
        r(i) = CSng(v(start + i))
      Next
      Return r
    End Function

    ''' <summary>Mean of values over the last n rounds of the run (averaging off: this round alone), with the averaging counters.</summary>
    Private Shared Function Averaged(ByVal averages As Dictionary(Of String, List(Of Double())), ByVal key As String, ByVal values() As Double, ByVal enabled As Boolean, ByVal n As Integer, ByRef size As Integer, ByRef count As Integer, ByRef complete As Boolean) As Double()
      Dim past As List(Of Double()) = Nothing
      If Not averages.TryGetValue(key, past) OrElse past(0).Length <> values.Length Then
        past = New List(Of Double())
        averages(key) = past
      End If
      size = If(enabled, Math.Max(1, n), 0)
      past.Add(values)
      If past.Count > Math.Max(1, size) Then past.RemoveRange(0, past.Count - Math.Max(1, size))
      count = past.Count : complete = (count >= size)
      Dim mean(values.Length - 1) As Double
      For Each x As Double() In past
        For i As Integer = 0 To x.Length - 1
          mean(i) += x(i) / past.Count
        Next
      Next
      Return mean
    End Function

    Private Shared Function Check(ByVal enabled As Boolean, ByVal value As Double, ByVal low As Double, ByVal high As Double) As MeasurementResultLimitCheckStatus
      If Not enabled Then Return MeasurementResultLimitCheckStatus.NotApplicable
      If value < low Then Return MeasurementResultLimitCheckStatus.FailLow
      Return If(value > high, MeasurementResultLimitCheckStatus.FailHigh, MeasurementResultLimitCheckStatus.Pass)
    End Function

    ''' <summary>The overall status of two: a failure before a pass, a pass before no check.</summary>
    Private Shared Function Worst(ByVal a As MeasurementResultLimitCheckStatus, ByVal b As MeasurementResultLimitCheckStatus) As MeasurementResultLimitCheckStatus
      If a = MeasurementResultLimitCheckStatus.FailLow OrElse a = MeasurementResultLimitCheckStatus.FailHigh OrElse b = MeasurementResultLimitCheckStatus.NotApplicable Then Return a
      Return b
    End Function

    ''' <summary>Left and right value of a numeric measurement, their statuses and the overall one (right: 0, unchecked, when mono).</summary>
    Private Shared Sub TwoChannels(ByVal v() As Double, ByVal stereo As Boolean, ByVal limits As Boolean, ByVal low As Double, ByVal high As Double, ByRef left As Single, ByRef right As Single,
                                   ByRef leftStatus As MeasurementResultLimitCheckStatus, ByRef rightStatus As MeasurementResultLimitCheckStatus, ByRef status As MeasurementResultLimitCheckStatus)
      left = CSng(v(0)) : leftStatus = Check(limits, left, low, high)
      right = If(stereo, CSng(v(1)), 0) : rightStatus = If(stereo, Check(limits, right, low, high), MeasurementResultLimitCheckStatus.NotApplicable)
      status = Worst(leftStatus, rightStatus)
    End Sub

    ''' <summary>A frequency response point against the limit segments covering its frequency (straight lines on a log frequency scale).</summary>
    Private Shared Function FrCheck(ByVal l As FrequencyResponseMeasurementLimits, ByVal f As Double, ByVal value As Double) As MeasurementResultLimitCheckStatus
      With l
        ' start, stop frequency, start, stop limit, side (-1 lower, 1 upper)
        Dim segments()() As Double = {
          New Double() {.LowerSegment1StartFrequency, .LowerSegment1StopFrequency, .LowerSegment1StartLimit, .LowerSegment1StopLimit, -1},
          New Double() {.LowerSegment2StartFrequency, .LowerSegment2StopFrequency, .LowerSegment2StartLimit, .LowerSegment2StopLimit, -1},
          New Double() {.LowerSegment3StartFrequency, .LowerSegment3StopFrequency, .LowerSegment3StartLimit, .LowerSegment3StopLimit, -1},
          New Double() {.UpperSegment1StartFrequency, .UpperSegment1StopFrequency, .UpperSegment1StartLimit, .UpperSegment1StopLimit, 1},
          New Double() {.UpperSegment2StartFrequency, .UpperSegment2StopFrequency, .UpperSegment2StartLimit, .UpperSegment2StopLimit, 1},
          New Double() {.UpperSegment3StartFrequency, .UpperSegment3StopFrequency, .UpperSegment3StartLimit, .UpperSegment3StopLimit, 1}}
        For Each g As Double() In segments
          If g(0) <= 0 OrElse f < g(0) OrElse f > g(1) Then Continue For
          Dim limit As Double = If(g(1) <= g(0), g(2), g(2) + (g(3) - g(2)) * Math.Log(f / g(0)) / Math.Log(g(1) / g(0)))
          If g(4) < 0 AndAlso value < limit Then Return MeasurementResultLimitCheckStatus.FailLow
          If g(4) > 0 AndAlso value > limit Then Return MeasurementResultLimitCheckStatus.FailHigh
        Next
      End With
      Return MeasurementResultLimitCheckStatus.Pass
    End Function
#End Region

#Region "Results"
    ''' <summary>The last round's result of type T (a result with enabled False when it was not measured).</summary>
    Private Function LastResult(Of T)() As T
      Dim o As Object = Nothing
      SyncLock mMeasureLock
        If mResults.TryGetValue(GetType(T), o) Then Return DirectCast(o, T)
      End SyncLock
      Return Nothing
    End Function

    Public Sub GetLevelMeasurementResult(ByRef result As LevelMeasurementResult)
      result = LastResult(Of LevelMeasurementResult)()
    End Sub
    Public Sub GetThdMeasurementResult(ByRef result As ThdMeasurementResult)
      result = LastResult(Of ThdMeasurementResult)()
    End Sub
    Public Sub GetThdPlusNMeasurementResult(ByRef result As ThdPlusNMeasurementResult)
      result = LastResult(Of ThdPlusNMeasurementResult)()
    End Sub
    Public Sub GetSinadMeasurementResult(ByRef result As SinadMeasurementResult)
      result = LastResult(Of SinadMeasurementResult)()
    End Sub
    Public Sub GetStereoSeparationMeasurementResult(ByRef result As StereoSeparationMeasurementResult)
      result = LastResult(Of StereoSeparationMeasurementResult)()
    End Sub
    Public Sub GetStereoPhaseMeasurementResult(ByRef result As StereoPhaseMeasurementResult)
      result = LastResult(Of StereoPhaseMeasurementResult)()
    End Sub
    Public Sub GetPesqMeasurementResult(ByRef result As PesqMeasurementResult)
      result = LastResult(Of PesqMeasurementResult)()
    End Sub
    Public Sub GetFrequencyResponseMeasurementResult(ByRef result As FrequencyResponseMeasurementResult)
      result = LastResult(Of FrequencyResponseMeasurementResult)()
    End Sub
    Public Sub GetFFTMeasurementResult(ByRef result As FftMeasurementResult)
      result = LastResult(Of FftMeasurementResult)()
    End Sub
    Public Sub GetTHDPlusNvsFrequencyMeasurementResult(ByRef result As ThdPlusNvsFrequencyMeasurementResult)
      result = LastResult(Of ThdPlusNvsFrequencyMeasurementResult)()
    End Sub
    Public Sub GetTHDPlusNvsLevelMeasurementResult(ByRef result As ThdPlusNvsLevelMeasurementResult)
      result = LastResult(Of ThdPlusNvsLevelMeasurementResult)()
    End Sub

    ''' <summary>A THD value (or limit) into units from the other ones: percent to dB or dB to percent.</summary>
    Public Shared Sub ConvertThdMeasurementResult(ByVal value As Single, ByRef result As Single, ByVal units As ThdMeasurementResultUnits)
      result = CSng(If(units = ThdMeasurementResultUnits.dB, 20 * Math.Log10(value / 100), 100 * 10 ^ (value / 20)))
    End Sub

    ''' <summary>The result types in export order; the first seven are the numeric measurements.</summary>
    Private Shared ReadOnly ExportedResults As Type() = {GetType(LevelMeasurementResult), GetType(ThdMeasurementResult), GetType(ThdPlusNMeasurementResult),
      GetType(SinadMeasurementResult), GetType(StereoSeparationMeasurementResult), GetType(StereoPhaseMeasurementResult), GetType(PesqMeasurementResult),
      GetType(FftMeasurementResult), GetType(FrequencyResponseMeasurementResult), GetType(ThdPlusNvsFrequencyMeasurementResult), GetType(ThdPlusNvsLevelMeasurementResult)}

    ''' <summary>Writes the last round's results that options selects: a MeasurementResults element holding each as XmlSerializer writes it.</summary>
    Public Sub ExportMeasurementResults(ByVal path As String, ByVal options As ExportOptions)
      LogCommand("ExportMeasurementResults")
      Dim results As Dictionary(Of Type, Object)
      SyncLock mMeasureLock
        results = mResults
      End SyncLock
      Dim ns As New XmlSerializerNamespaces()
      ns.Add("", "")
      Using w As XmlWriter = XmlWriter.Create(path, New XmlWriterSettings With {.Indent = True})
        w.WriteStartElement("MeasurementResults")
        w.WriteAttributeString("model", ModelName)
        w.WriteAttributeString("serial", mSerial)
        w.WriteAttributeString("exported", XmlConvert.ToString(Date.Now, XmlDateTimeSerializationMode.Local))
        For i As Integer = 0 To ExportedResults.Length - 1
          Dim o As Object = Nothing
          If (options And If(i < 7, 1, 1 << (i - 6))) <> 0 AndAlso results.TryGetValue(ExportedResults(i), o) Then Call New XmlSerializer(ExportedResults(i)).Serialize(w, o, ns)
        Next
        w.WriteEndElement()
      End Using
    End Sub
#End Region

#Region "Calibration"
    Public Sub PerformPassThroughCalibration()
      LogCommand("PerformPassThroughCalibration")
      mPassThroughCalibrated = mConnected
    End Sub

    Public ReadOnly Property PassThroughOutputLevelCalibrated() As Boolean
      Get
        Return mPassThroughCalibrated
      End Get
    End Property

    Public Function ReadCalibrationFile(ByVal path As String, ByRef data() As CalibrationData) As StatusCode
      LogCommand("ReadCalibrationFile")
      Return ReadCalibration(path, data)
    End Function

    ''' <summary>A calibration file is plain text, a line per point: frequency (Hz), a tab, response (dB); frequencies rising.</summary>
    Private Shared Function ReadCalibration(ByVal path As String, ByRef data() As CalibrationData) As StatusCode
      data = New CalibrationData() {}
      Dim points As New List(Of CalibrationData)
      Try
        For Each line As String In File.ReadAllLines(path)
          Dim parts() As String = line.Split(New Char() {ControlChars.Tab, " "c}, StringSplitOptions.RemoveEmptyEntries)
          If parts.Length = 0 Then Continue For
          Dim d As CalibrationData
          If parts.Length <> 2 OrElse Not Long.TryParse(parts(0), NumberStyles.Integer, CultureInfo.InvariantCulture, d.frequency) OrElse
             Not Single.TryParse(parts(1), NumberStyles.Float, CultureInfo.InvariantCulture, d.response) Then Return StatusCode.InvalidCalData
          points.Add(d)
        Next
      Catch ex As Exception
        Return CalibrationFileError(ex)
      End Try
      If Not ValidCalibration(points.ToArray()) Then Return StatusCode.InvalidCalData
      data = points.ToArray()
      Return StatusCode.Success
    End Function

    Public Function WriteCalibrationFile(ByVal path As String, ByVal data() As CalibrationData) As StatusCode
      LogCommand("WriteCalibrationFile")
      If Not ValidCalibration(data) Then Return StatusCode.InvalidCalData
      Try
        If File.Exists(path) AndAlso (File.GetAttributes(path) And FileAttributes.ReadOnly) <> 0 Then Return StatusCode.CalibrationFileIsReadOnly
        File.WriteAllLines(path, Array.ConvertAll(data, Function(d) String.Format(CultureInfo.InvariantCulture, "{0}" & vbTab & "{1:R}", d.frequency, d.response)))
      Catch ex As Exception
        Return CalibrationFileError(ex)
      End Try
      Return StatusCode.Success
    End Function

    ''' <summary>At least one point, frequencies above 0 Hz and rising, finite responses.</summary>
    Private Shared Function ValidCalibration(ByVal data() As CalibrationData) As Boolean
      If data Is Nothing OrElse data.Length = 0 Then Return False
      For i As Integer = 0 To data.Length - 1
        If data(i).frequency <= If(i = 0, 0, data(i - 1).frequency) OrElse Single.IsNaN(data(i).response) OrElse Single.IsInfinity(data(i).response) Then Return False
      Next
      Return True
    End Function

    Private Shared Function CalibrationFileError(ByVal ex As Exception) As StatusCode
      If TypeOf ex Is FileNotFoundException Then Return StatusCode.CalibrationFileDoesNotExist
      If TypeOf ex Is DirectoryNotFoundException Then Return StatusCode.CalibrationFilePathNotValid
      If TypeOf ex Is ArgumentException OrElse TypeOf ex Is NotSupportedException OrElse TypeOf ex Is PathTooLongException Then Return StatusCode.CalibrationFileNameNotValid
      Return StatusCode.CalibrationFileAccessDenied
    End Function
#End Region

#Region "PESQ"
    ' PESQ needs licence option 32 (and the PESQ library, which the stand-in does not have). No simulated unit has the
    ' option, so every PESQ call is refused and PesqCalibrationComplete is never raised.
    Private Function PesqRefused(ByVal command As String) As StatusCode
      LogCommand(command)
      Return If(mConnected, StatusCode.PesqOptionNotEnabled, StatusCode.InstrumentNotConnected)
    End Function

    Public Function StartPesqAutoCalibration() As StatusCode
      Return PesqRefused("StartPesqAutoCalibration")
    End Function
    Public Function StartPesqManualCalibration(ByVal voltage As Single) As StatusCode
      Return PesqRefused("StartPesqManualCalibration")
    End Function
    Public Function SavePesqAutoCalibration(ByVal path As String) As StatusCode
      Return PesqRefused("SavePesqAutoCalibration")
    End Function
    Public Function SavePesqManualCalibration(ByVal path As String) As StatusCode
      Return PesqRefused("SavePesqManualCalibration")
    End Function
    Public Function GetPesqAutoCalibrationResult(ByRef status As PesqCalibrationStatus, ByRef value As Single) As StatusCode
      status = PesqCalibrationStatus.Failed : value = 0
      Return PesqRefused("GetPesqAutoCalibrationResult")
    End Function
    Public Function GetPesqManualCalibrationResult(ByRef status As PesqCalibrationStatus) As StatusCode
      status = PesqCalibrationStatus.Failed
      Return PesqRefused("GetPesqManualCalibrationResult")
    End Function
    ''' <summary>Reading a PESQ calibration file takes the PESQ option as well.</summary>
    Public Shared Function GetPesqCalibrationInformation(ByVal file As String, ByRef speakerTest As Boolean, ByRef input As TestSetInputSource, ByRef output As TestSetOutputMode, ByRef calDate As String, ByRef calTime As String) As StatusCode
      Return If(IO.File.Exists(file), StatusCode.PesqOptionNotEnabled, StatusCode.NoPesqCalibrationFile)
    End Function
#End Region

  End Class
End Namespace
