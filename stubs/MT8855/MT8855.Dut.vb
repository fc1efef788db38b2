' Stand-in for the MT8855A instrument class library (simulated test set): the audio path of a measurement through the
' simulated device under test (README, "Simulated DUT response").
Namespace Rendalor.SELNOVAN.MT8855x.TestSet
  Partial Public Class MT8855

    ''' <summary>The unit's stimulus through the simulated DUT back to the unit. Levels are in dB re 1 V (analogue) or
    ''' re digital full scale (Bluetooth); the DUT takes 0 dBFS and 1 V alike.</summary>
    Private Class AudioPath
      Private Const GainDb As Double = -2, LowCornerHz As Double = 30, SkewSeconds As Double = 0.000004
      Public ReadOnly Stereo As Boolean
      ''' <summary>The unit sends the stimulus over Bluetooth / measures the audio the DUT sends over Bluetooth.</summary>
      Public ReadOnly BluetoothOut, BluetoothIn As Boolean
      Public ReadOnly Fs, NoiseDb, LevelDb As Double
      Private ReadOnly mCut As Boolean
      Private ReadOnly mCorrections As New List(Of CalibrationData())
      Private ReadOnly mRandom As Random

      Public Sub New(ByVal s As InstrumentSettings, ByVal stereo As Boolean, ByVal random As Random)
        Me.Stereo = stereo : mRandom = random
        Dim bt As Boolean = s.bluetoothConfig.bluetoothConnectionEnabled, out As Boolean
        With s.CurrentBluetoothProfileConfig
          Select Case .profileType
            Case BluetoothProfileType.A2DP : out = (.a2dpRole = A2dpTestSetRole.Source)
            Case BluetoothProfileType.HSP, BluetoothProfileType.HFP
              out = If(.hsHfRole = HsHfTestSetRole.DV, .dutMeasurementTarget <> DutMeasurementTarget.AudioInput, .testSetFunction = TestSetFunction.HsHfConnection)
            Case Else : out = (.testSetFunction = TestSetFunction.HsHfConnection)
          End Select
          BluetoothOut = bt AndAlso out : BluetoothIn = bt AndAlso Not out
          If Not bt Then
            Fs = 48000 : NoiseDb = -92
          ElseIf .profileType = BluetoothProfileType.A2DP Then
            Fs = If(.sbcCodecSamplingFrequency = SbcCodecSamplingFrequency.FrequencyOf48kHZ, 48000, 44100) : NoiseDb = -86
          Else
            Fs = If(.profileType = BluetoothProfileType.ProfileHFPWideBand, 16000, 8000) : NoiseDb = -50
          End If
        End With
        With s.CurrentTestSetConfig
          If BluetoothOut Then
            LevelDb = .bluetoothDigitalOutputPeakLevel
          Else
            LevelDb = 20 * Math.Log10(Math.Max(0.000001, If(.outputMode = TestSetOutputMode.Speaker, .speakerVolume, .lineOutputLevel)))
            mCut = (.outputMode = TestSetOutputMode.Off)
            If .outputMode = TestSetOutputMode.Speaker AndAlso .speakerCorrectionEnabled Then AddCorrection(.speakerCalibrationFilePath)
          End If
          If Not BluetoothIn Then
            mCut = mCut OrElse .inputSource = TestSetInputSource.Off
            If .inputSource = TestSetInputSource.Mic AndAlso .microphoneCorrectionEnabled Then AddCorrection(.microphoneCalibrationFilePath)
          End If
        End With
      End Sub

      ''' <summary>A correction file in use (speaker out, microphone in) is taken off the response; an unreadable one is ignored.</summary>
      Private Sub AddCorrection(ByVal path As String)
        Dim data() As CalibrationData = Nothing
        If ReadCalibration(path, data) = StatusCode.Success Then mCorrections.Add(data)
      End Sub

      ''' <summary>Gain (dB) at f: fixed gain, first-order roll-offs at 30 Hz and 0.4 (right: 0.38) x Fs, nothing at or above Fs/2.</summary>
      Public Function Response(ByVal f As Double, ByVal right As Boolean) As Double
        If mCut OrElse f <= 0 OrElse f >= Fs / 2 Then Return -200
        Dim hi As Double = Fs * If(right, 0.38, 0.4)
        Dim g As Double = GainDb - If(right, 0.3, 0) - 10 * Math.Log10((1 + (LowCornerHz / f) ^ 2) * (1 + (f / hi) ^ 2))
        For Each c As CalibrationData() In mCorrections
          Dim i As Integer = Array.FindIndex(c, Function(x) x.frequency >= f)
          If i <= 0 Then
            g -= c(If(i = 0, 0, c.Length - 1)).response
          Else
            g -= c(i - 1).response + (c(i).response - c(i - 1).response) * Math.Log(f / c(i - 1).frequency) / Math.Log(c(i).frequency / c(i - 1).frequency)
          End If
        Next
        Return g
      End Function

      ''' <summary>Harmonic k re the fundamental (dB) at DUT output level o: -60 dB for the 2nd, 8 dB less for each next one,
      ''' rising 3 dB per dB of output above -6 dB.</summary>
      Private Shared Function HarmonicDb(ByVal k As Integer, ByVal o As Double) As Double
        Return Math.Min(-10, -60 - 8 * (k - 2) + 3 * Math.Max(0, o + 6))
      End Function

      Public Function Jitter(ByVal spreadDb As Double) As Double
        Return (mRandom.NextDouble() - 0.5) * 2 * spreadDb
      End Function

      ''' <summary>Level (dB) the unit measures for a tone of level dB at f: signal plus noise, with a little reading jitter.</summary>
      Public Function Measured(ByVal f As Double, ByVal level As Double, ByVal right As Boolean) As Double
        Return 10 * Math.Log10(10 ^ ((level + Response(f, right)) / 10) + 10 ^ (NoiseDb / 10)) + Jitter(0.02)
      End Function

      ''' <summary>Distortion ratio for a tone: harmonics 2 to harmonics + 1 (0: all below Fs/2), plus the noise for THD+N.</summary>
      Public Function Distortion(ByVal f As Double, ByVal level As Double, ByVal right As Boolean, ByVal harmonics As Integer, ByVal noise As Boolean) As Double
        Dim g As Double = Response(f, right), o As Double = level + g
        Dim sum As Double = If(noise, 10 ^ ((NoiseDb - o + Jitter(0.5)) / 10), 0)
        For k As Integer = 2 To If(harmonics > 0, harmonics + 1, 50)
          If k * f >= Fs / 2 Then Exit For
          sum += 10 ^ ((HarmonicDb(k, o) + Response(k * f, right) - g) / 10)
        Next
        Return Math.Min(1, Math.Sqrt(sum))
      End Function

      ''' <summary>Separation (dB) of the channel: 70 dB (right 68) falling at high frequencies, no more than signal to noise.</summary>
      Public Function Separation(ByVal f As Double, ByVal right As Boolean) As Double
        Return Math.Min(70 - If(right, 2, 0) - 10 * Math.Log10(1 + (f / 2000) ^ 2), LevelDb + Response(f, right) - NoiseDb) + Jitter(0.3)
      End Function

      ''' <summary>Right re left phase (degrees): a 4 us skew between the channels.</summary>
      Public Function Phase(ByVal f As Double) As Double
        Return 360 * f * SkewSeconds + Jitter(0.3)
      End Function

      ''' <summary>Spectrum (dB per bin, bins of Fs/2/points from 0 Hz) for a tone at f: noise spread over the bins, the tone and its harmonics.</summary>
      Public Function Spectrum(ByVal f As Double, ByVal right As Boolean, ByVal points As Integer) As Single()
        Dim p(points - 1) As Double, r(points - 1) As Single
        Dim g As Double = Response(f, right), o As Double = LevelDb + g
        For i As Integer = 0 To points - 1
          p(i) = 10 ^ ((NoiseDb - 10 * Math.Log10(points)) / 10) * Math.Max(0.01, -Math.Log(1 - mRandom.NextDouble()))
        Next
        For k As Integer = 1 To 50
          Dim i As Integer = CInt(k * f * 2 * points / Fs)
          If i >= points Then Exit For
          p(i) += 10 ^ ((o + If(k = 1, 0, HarmonicDb(k, o) + Response(k * f, right) - g)) / 10)
        Next
        For i As Integer = 0 To points - 1
          r(i) = CSng(10 * Math.Log10(p(i)))
        Next
        Return r
      End Function
    End Class

  End Class
End Namespace
