' Stand-in for the MT8855A instrument class library (simulated test set): units, identity, configuration, settings files.
' The number of simulated units attached to USB is read from the environment variable MT8855_SIMULATED_UNITS
' (default 1, 0 = none). New() makes the program's 'internal' unit: a settings holder with no hardware.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Namespace Rendalor.SELNOVAN.MT8855x.TestSet
  Partial Public Class MT8855

    Public Const UnitsVariable As String = "MT8855_SIMULATED_UNITS"
    Private Const ModelName As String = "MT8855A"
    Private Const SettingsFileVersion As Integer = 2
    Private Const DefaultFirmware As String = "3.1.0"
    Private Const MinimumFirmware As String = "3.0.0"
    Private Const MinFrequency As Integer = 20, MaxFrequency As Integer = 20000

    ''' <summary>Firmware (system, ARM, Bluetooth radio) each simulated unit holds, by serial; it outlives the objects.</summary>
    Private Shared ReadOnly mFirmware As New Dictionary(Of String, String())

    Private ReadOnly mLock As New Object()
    Private ReadOnly mSerial As String = "N/A"
    Private ReadOnly mBTAddress As String = "N/A"
    Private mConnected As Boolean
    Private mState As TestSetState = TestSetState.NotConfigured
    Private mCommunicationError As String = String.Empty
    Private mSettings As InstrumentSettings = DefaultSettings()
    Private mApplicable As ApplicableMeasurements
    Private Const PesqOption As UShort = 32
    ''' <summary>Licence options enabled in this unit. No simulated unit has any, and nothing adds one.</summary>
    Private ReadOnly mEnabledOptions As New List(Of UShort)

    Public Event ApplicableMeasurementsChanged(ByVal sender As MT8855, ByVal e As EventArgs)

    ''' <summary>Hooks the other parts of the unit fill: a line per command into the debug log, and what Preset/Close reset.</summary>
    Partial Private Sub LogCommand(ByVal command As String)
    End Sub
    Partial Private Sub OnPreset()
    End Sub
    Partial Private Sub OnClose()
    End Sub
    Partial Private Sub OnSettingsApplied()
    End Sub

#Region "Units on USB"
    Public Sub New()
      mApplicable = ComputeApplicable(mSettings)
    End Sub

    Public Sub New(ByVal serial As String)
      Me.New()
      If Array.IndexOf(UnitSerials(), serial) < 0 Then Throw New IOException(String.Format("No {0} with serial {1} on USB.", ModelName, serial))
      mSerial = serial
      mBTAddress = String.Format("00A0C9{0:X6}", CInt(serial.Substring(3)))
      mConnected = True
      mState = TestSetState.Connected
      SyncLock mFirmware
        If Not mFirmware.ContainsKey(serial) Then mFirmware(serial) = New String() {DefaultFirmware, "1.4.2", "24.7"}
      End SyncLock
    End Sub

    Public Sub New(ByVal index As Byte)
      Me.New(UnitSerial(index))
    End Sub

    ''' <summary>Serials of the simulated units now attached (MT8855_SIMULATED_UNITS of them).</summary>
    Private Shared Function UnitSerials() As String()
      Dim count As Integer = 1
      Dim text As String = Environment.GetEnvironmentVariable(UnitsVariable)
      If Not String.IsNullOrEmpty(text) AndAlso Not Integer.TryParse(text, count) Then Throw New FormatException(UnitsVariable & " is not a number: " & text)
      Dim serials(Math.Max(0, Math.Min(count, 255)) - 1) As String
      For i As Integer = 0 To serials.Length - 1
        serials(i) = String.Format("SIM{0:D6}", i + 1)
      Next
      Return serials
    End Function

    Private Shared Function UnitSerial(ByVal index As Integer) As String
      Dim serials As String() = UnitSerials()
      If index >= serials.Length Then Throw New IOException(String.Format("No {0} at USB index {1}.", ModelName, index))
      Return serials(index)
    End Function

    Public Shared Function FindTestSets(ByRef count As UInteger, ByRef lastStatus As UShort, ByRef lastError As UInteger, ByRef exceptionMsg As String) As Boolean
      lastStatus = 0 : lastError = 0 : exceptionMsg = Nothing
      Try
        count = CUInt(UnitSerials().Length)
        Return True
      Catch ex As FormatException
        count = 0
        lastStatus = StatusCode.ERR_SYS_TESTSET_NOCONNECTION
        exceptionMsg = ex.Message
        Return False
      End Try
    End Function

    Public Shared Sub GetTestSetInformation(ByVal index As Byte, ByRef model As String, ByRef serial As String)
      Dim serials As String() = UnitSerials()
      If index < serials.Length Then
        model = ModelName : serial = serials(index)
      Else
        model = Nothing : serial = Nothing
      End If
    End Sub

    Public Shared Sub GetDriverVersion(ByRef version As String)
      version = "Simulated USB (no driver)"
    End Sub

    Public Shared Sub GetPesqMeasurementsVersion(ByRef version As String)
      version = "Simulated (no PESQ library)"
    End Sub
#End Region

#Region "Identity and state"
    Public ReadOnly Property Serial() As String
      Get
        Return mSerial
      End Get
    End Property

    Public ReadOnly Property Model() As String
      Get
        Return ModelName
      End Get
    End Property

    Public ReadOnly Property ModelSerialName() As ModelSerial
      Get
        Return New ModelSerial(ModelName, mSerial)
      End Get
    End Property

    Private Function FirmwarePart(ByVal part As Integer) As String
      SyncLock mFirmware
        If mFirmware.ContainsKey(mSerial) Then Return mFirmware(mSerial)(part)
      End SyncLock
      Return "N/A"
    End Function

    Public ReadOnly Property SystemVersion() As String
      Get
        Return FirmwarePart(0)
      End Get
    End Property

    Public ReadOnly Property ArmVersion() As String
      Get
        Return FirmwarePart(1)
      End Get
    End Property

    Public ReadOnly Property BTVersion() As String
      Get
        Return FirmwarePart(2)
      End Get
    End Property

    Public ReadOnly Property BTAddress() As String
      Get
        Return mBTAddress
      End Get
    End Property

    Public ReadOnly Property TestSetConnected() As Boolean
      Get
        Return mConnected
      End Get
    End Property

    ''' <summary>A unit whose system firmware is older than this library requires cannot be used.</summary>
    Public ReadOnly Property TestSetCompatibility() As TestSetCompatibilityStatus
      Get
        Dim v As Version = Nothing
        If Not mConnected OrElse Not Version.TryParse(SystemVersion, v) Then Return TestSetCompatibilityStatus.NO_CHECK
        If v < New Version(MinimumFirmware) Then Return TestSetCompatibilityStatus.PROGRAM_CLASS_LIB_TOO_OLD
        Return TestSetCompatibilityStatus.Compatible
      End Get
    End Property

    Public ReadOnly Property CurrentTestSetState() As TestSetState
      Get
        Return mState
      End Get
    End Property

    Public ReadOnly Property RequiredTestSetFirmwareVersion() As String
      Get
        Return MinimumFirmware
      End Get
    End Property

    Public ReadOnly Property RequiredClassLibraryVersion() As String
      Get
        Return GetType(MT8855).Assembly.GetName().Version.ToString()
      End Get
    End Property

    Public Function GetCodeType(ByVal serial As String, ByRef code As TestSetCodeStatus) As StatusCode
      code = TestSetCodeStatus.Code_None
      If Array.IndexOf(UnitSerials(), serial) < 0 Then Return StatusCode.NoTestSet
      code = TestSetCodeStatus.APPLICATION_SOFTWARE
      Return StatusCode.Success
    End Function

    Public Function GetCommunicationError() As String
      Return mCommunicationError
    End Function

    ''' <summary>True while the unit is open and still attached.</summary>
    Public Function GetUSBConnectedState() As Boolean
      Return mConnected AndAlso Array.IndexOf(UnitSerials(), mSerial) >= 0
    End Function

    Public Sub DisconnectFromTestSet()
      LogCommand("DisconnectFromTestSet")
      mState = TestSetState.DisconnectingTestSet
      OnClose()
      mConnected = False
      mState = TestSetState.NotConfigured
    End Sub

    Public Sub Close()
      If mConnected Then DisconnectFromTestSet()
      mCommunicationError = String.Format("The connection to {0} {1} has been closed.", ModelName, mSerial)
    End Sub
#End Region

#Region "Configuration"
    Private Shared Function DefaultSettings() As InstrumentSettings
      Dim s As InstrumentSettings
      With s.CurrentTestSetConfig
        .analogueAudioType = AnalogueAudioType.Mono1
        .inputSource = TestSetInputSource.Line
        .outputMode = TestSetOutputMode.Line
        .lineOutputLevel = 0.5
        .speakerVolume = 1
        .bluetoothDigitalOutputPeakLevel = 0
        .digitalFullScaleLineInputLevel = 1
        .lineInManualInputRange = TestSetManualInputRange.LineInPeak2550mV
        .microphoneManualInputRange = TestSetManualInputRange.MicPeak320mV
        .lcdContrast = 5
        .monitorSource = TestSetMonitorSource.Off
        .monitorAnalogueInputLevel = 50 : .monitorAnalogueOutputLevel = 50
        .monitorRxBluetoothLevel = 50 : .monitorTxBluetoothLevel = 50
        .microphoneCalibrationFilePath = String.Empty
        .speakerCalibrationFilePath = String.Empty
      End With
      With s.bluetoothConfig
        .bluetoothPowerLevel = BluetoothPowerLevel.OverAir
        .dutAddressSource = BluetoothDutAddressSource.Inquiry
        .inquiryFilter = BluetoothInquiryFilter.AllDevices
        .maxInquiryResponses = InquiryMaxDiscoveredDevices
        .maxInquiryTimeout = 10
        .connectionTimeout = 20
        .pagingTimeout = 10
        .pairingEnabled = True
        .passcode = "0000"
        .passcodeLength = 4
      End With
      With s.CurrentBluetoothProfileConfig
        .profileType = BluetoothProfileType.A2DP
        .a2dpRole = A2dpTestSetRole.Source
        .hsHfRole = HsHfTestSetRole.AG
        .testSetFunction = TestSetFunction.DutMeasurement
        .dutMeasurementTarget = DutMeasurementTarget.Speaker
        .sbcCodecSamplingFrequency = SbcCodecSamplingFrequency.FrequencyOf44_1kHz
        .advancedScoConfiguration.dutMicrophoneLevel = 8
        .advancedScoConfiguration.dutSpeakerLevel = 8
        .advancedScoConfiguration.packetType = ScoPacketType.HV3
      End With
      With s.CurrentMeasurementConfig
        .numericMeasurementConfiguration.referenceFrequency = 1000
        .levelMeasurementEnabled = True
        .levelMeasurementConfiguration.frequency1 = 100
        .levelMeasurementConfiguration.frequency2 = 500
        .levelMeasurementConfiguration.frequency3 = 5000
        .levelMeasurementConfiguration.frequency4 = 10000
        .levelMeasurementConfiguration.averagingNumber = 4
        With .levelMeasurementLimits
          .referenceFrequencyLowerLimitAnalogue = -20 : .referenceFrequencyUpperLimitAnalogue = 10
          .referenceFrequencyLowerLimitBluetooth = -20 : .referenceFrequencyUpperLimitBluetooth = 0
          .frequency1LowerLimit = -3 : .frequency1UpperLimit = 3
          .frequency2LowerLimit = -3 : .frequency2UpperLimit = 3
          .frequency3LowerLimit = -3 : .frequency3UpperLimit = 3
          .frequency4LowerLimit = -3 : .frequency4UpperLimit = 3
        End With
        .thdMeasurementEnabled = True
        .thdMeasurementConfiguration.numberOfHarmonics = 5
        .thdMeasurementConfiguration.averagingNumber = 4
        .thdMeasurementLimits.upperLimit = 1
        .thdPlusNMeasurementEnabled = True
        .thdPlusNMeasurementConfiguration.averagingNumber = 4
        .thdPlusNMeasurementLimits.upperLimit = 1
        .sinadMeasurementEnabled = True
        .sinadMeasurementConfiguration.averagingNumber = 4
        .sinadMeasurementLimits.lowerLimit = 40
        .stereoSeparationMeasurementConfiguration.averagingNumber = 4
        .stereoSeparationMeasurementLimits.lowerLimit = 40
        .stereoPhaseMeasurementConfiguration.averagingNumber = 4
        .stereoPhaseMeasurementLimits.limit = 10
        .pesqMeasurementConfiguration.referenceFilename = String.Empty
        .pesqMeasurementConfiguration.calibrationFilename = String.Empty
        .pesqMeasurementConfiguration.averagingNumber = 4
        .pesqMeasurementLimits.lowerLimit = 3
        With .frequencyResponseMeasurementConfiguration
          .sweepType = FrequencyResponseMeasurementSweepType.Swept
          .FrequencyScale = FrequencyResponseMeasurementFrequencyScale.Logarithmic
          .StartFrequency = MinFrequency : .StopFrequency = MaxFrequency
          .NumberOfFrequencySteps = 20
          .referenceFrequency = 1000
          .frequencyList = New UShort() {}
          .averagingNumber = 4
        End With
        With .frequencyResponseMeasurementLimits
          .LowerSegment1StartFrequency = 20 : .LowerSegment1StopFrequency = 100 : .LowerSegment1StartLimit = -6 : .LowerSegment1StopLimit = -3
          .LowerSegment2StartFrequency = 100 : .LowerSegment2StopFrequency = 10000 : .LowerSegment2StartLimit = -3 : .LowerSegment2StopLimit = -3
          .LowerSegment3StartFrequency = 10000 : .LowerSegment3StopFrequency = 20000 : .LowerSegment3StartLimit = -3 : .LowerSegment3StopLimit = -6
          .UpperSegment1StartFrequency = 20 : .UpperSegment1StopFrequency = 100 : .UpperSegment1StartLimit = 3 : .UpperSegment1StopLimit = 3
          .UpperSegment2StartFrequency = 100 : .UpperSegment2StopFrequency = 10000 : .UpperSegment2StartLimit = 3 : .UpperSegment2StopLimit = 3
          .UpperSegment3StartFrequency = 10000 : .UpperSegment3StopFrequency = 20000 : .UpperSegment3StartLimit = 3 : .UpperSegment3StopLimit = 3
        End With
        With .thdPlusNvsFrequencyMeasurementConfiguration
          .StartFrequency = MinFrequency : .StopFrequency = MaxFrequency
          .NumberOfFrequencySteps = 10 : .level = -10 : .averagingNumber = 4
        End With
        With .thdPlusNvsLevelMeasurementConfiguration
          .frequency = 1000 : .StartLevel = -40 : .StopLevel = 0
          .NumberOfLevelSteps = 9 : .averagingNumber = 4
        End With
        .fftMeasurementConfiguration.updateMode = FftUpdateMode.Both
      End With
      s.bluetoothConnectionHistory = New List(Of DutBluetoothInfo)
      Return s
    End Function

    ''' <summary>Keeps value when it lies in min..max; otherwise puts back the old one and names the setting.</summary>
    Private Shared Sub Ranged(ByRef value As Double, ByVal old As Double, ByVal min As Double, ByVal max As Double, ByVal unit As String, ByVal id As SettingsId, ByVal invalid As List(Of InvalidSettingInfo))
      If value >= min AndAlso value <= max Then Return
      value = old
      invalid.Add(New InvalidSettingInfo(id, SettingsStatusCode.ERR_OUT_OF_RANGE, min & unit, max & unit))
    End Sub

    ''' <summary>A value without a SettingsId of its own is simply not taken when it is out of range.</summary>
    Private Shared Function Limited(ByVal value As Double, ByVal old As Double, ByVal min As Double, ByVal max As Double) As Double
      Return If(value >= min AndAlso value <= max, value, old)
    End Function

    Private Shared Sub Frequency(ByRef value As UShort, ByVal old As UShort, ByVal id As SettingsId, ByVal invalid As List(Of InvalidSettingInfo))
      Ranged(value, old, MinFrequency, MaxFrequency, " Hz", id, invalid)
    End Sub

    ''' <summary>Signal levels: dBm (full scale 0) on a Bluetooth stimulus, dBV on the analogue output.</summary>
    Private Shared Sub Level(ByRef value As Single, ByVal old As Single, ByVal bluetooth As Boolean, ByVal id As SettingsId, ByVal invalid As List(Of InvalidSettingInfo))
      If bluetooth Then Ranged(value, old, -60, 0, " dBm", id, invalid) Else Ranged(value, old, -60, 6, " dBV", id, invalid)
    End Sub

    Private Shared Function CheckTestSet(ByVal c As TestSetConfiguration, ByVal o As TestSetConfiguration, ByVal invalid As List(Of InvalidSettingInfo)) As TestSetConfiguration
      Ranged(c.lineOutputLevel, o.lineOutputLevel, 0.001, 2, " V", SettingsId.SignalLevel, invalid)
      Ranged(c.speakerVolume, o.speakerVolume, 0.01, 2.83, " V", SettingsId.SignalLevel, invalid)
      c.bluetoothDigitalOutputPeakLevel = Limited(c.bluetoothDigitalOutputPeakLevel, o.bluetoothDigitalOutputPeakLevel, -40, 0)
      c.digitalFullScaleLineInputLevel = Limited(c.digitalFullScaleLineInputLevel, o.digitalFullScaleLineInputLevel, 0.01, 4)
      c.lcdContrast = Limited(c.lcdContrast, o.lcdContrast, 1, 10)
      c.monitorAnalogueInputLevel = Limited(c.monitorAnalogueInputLevel, o.monitorAnalogueInputLevel, 0, 100)
      c.monitorAnalogueOutputLevel = Limited(c.monitorAnalogueOutputLevel, o.monitorAnalogueOutputLevel, 0, 100)
      c.monitorRxBluetoothLevel = Limited(c.monitorRxBluetoothLevel, o.monitorRxBluetoothLevel, 0, 100)
      c.monitorTxBluetoothLevel = Limited(c.monitorTxBluetoothLevel, o.monitorTxBluetoothLevel, 0, 100)
      Return c
    End Function

    Private Shared Function CheckBluetooth(ByVal c As BluetoothConfiguration, ByVal o As BluetoothConfiguration, ByVal invalid As List(Of InvalidSettingInfo)) As BluetoothConfiguration
      Ranged(c.passcodeLength, o.passcodeLength, 1, 16, "", SettingsId.PairingPinLength, invalid)
      If c.passcode Is Nothing OrElse c.passcode.Length < c.passcodeLength Then
        invalid.Add(New InvalidSettingInfo(SettingsId.PairingPinLength, SettingsStatusCode.ERR_STRING_TOO_SHORT, c.passcodeLength.ToString(), Nothing))
        c.passcode = o.passcode : c.passcodeLength = o.passcodeLength
      End If
      c.maxInquiryResponses = Limited(c.maxInquiryResponses, o.maxInquiryResponses, 1, InquiryMaxDiscoveredDevices)
      c.maxInquiryTimeout = Limited(c.maxInquiryTimeout, o.maxInquiryTimeout, 1, 60)
      Return c
    End Function

    Private Shared Function CheckProfile(ByVal c As BluetoothProfileConfiguration, ByVal o As BluetoothProfileConfiguration) As BluetoothProfileConfiguration
      c.advancedScoConfiguration.dutMicrophoneLevel = Limited(c.advancedScoConfiguration.dutMicrophoneLevel, o.advancedScoConfiguration.dutMicrophoneLevel, 0, 15)
      c.advancedScoConfiguration.dutSpeakerLevel = Limited(c.advancedScoConfiguration.dutSpeakerLevel, o.advancedScoConfiguration.dutSpeakerLevel, 0, 15)
      Return c
    End Function

    ''' <summary>Range-checks the part of a measurement configuration that id names (None: all of it).</summary>
    Private Shared Function CheckMeasurement(ByVal c As MeasurementConfiguration, ByVal o As MeasurementConfiguration, ByVal id As MeasurementValidationSettingsId, ByVal invalid As List(Of InvalidSettingInfo)) As MeasurementConfiguration
      Dim all As Boolean = (id = MeasurementValidationSettingsId.None)
      If all OrElse id = MeasurementValidationSettingsId.LevelMeasurementSettings Then
        Frequency(c.numericMeasurementConfiguration.referenceFrequency, o.numericMeasurementConfiguration.referenceFrequency, SettingsId.NumericMeasurementReferenceFrequency, invalid)
        With c.levelMeasurementConfiguration
          Frequency(.frequency1, o.levelMeasurementConfiguration.frequency1, SettingsId.LevelMeasurementFrequency1, invalid)
          Frequency(.frequency2, o.levelMeasurementConfiguration.frequency2, SettingsId.LevelMeasurementFrequency2, invalid)
          Frequency(.frequency3, o.levelMeasurementConfiguration.frequency3, SettingsId.LevelMeasurementFrequency3, invalid)
          Frequency(.frequency4, o.levelMeasurementConfiguration.frequency4, SettingsId.LevelMeasurementFrequency4, invalid)
        End With
      End If
      If all OrElse id = MeasurementValidationSettingsId.FrequencyResponseMeasurementSettings Then
        With c.frequencyResponseMeasurementConfiguration
          Dim oc As FrequencyResponseMeasurementConfiguration = o.frequencyResponseMeasurementConfiguration
          Frequency(.StartFrequency, oc.StartFrequency, SettingsId.FrequencyResponseMeasurementConfigurationStartFrequency, invalid)
          Frequency(.StopFrequency, oc.StopFrequency, SettingsId.FrequencyResponseMeasurementConfigurationStopFrequency, invalid)
          Frequency(.referenceFrequency, oc.referenceFrequency, SettingsId.FrequencyResponseMeasurementConfigurationReferenceFrequency, invalid)
          If .frequencyList IsNot Nothing AndAlso Array.Exists(.frequencyList, Function(f) f < MinFrequency OrElse f > MaxFrequency) Then
            invalid.Add(New InvalidSettingInfo(SettingsId.FrequencyResponseMeasurementConfigurationFrequencyList, SettingsStatusCode.ERR_OUT_OF_RANGE, MinFrequency & " Hz", MaxFrequency & " Hz"))
            .frequencyList = oc.frequencyList
          End If
        End With
        With c.frequencyResponseMeasurementLimits
          Dim ol As FrequencyResponseMeasurementLimits = o.frequencyResponseMeasurementLimits
          Frequency(.LowerSegment1StartFrequency, ol.LowerSegment1StartFrequency, SettingsId.FrequencyResponseMeasurementLimitsLowerSegment1StartFrequency, invalid)
          Frequency(.LowerSegment1StopFrequency, ol.LowerSegment1StopFrequency, SettingsId.FrequencyResponseMeasurementLimitsLowerSegment1StopFrequency, invalid)
          Frequency(.LowerSegment2StartFrequency, ol.LowerSegment2StartFrequency, SettingsId.FrequencyResponseMeasurementLimitsLowerSegment2StartFrequency, invalid)
          Frequency(.LowerSegment2StopFrequency, ol.LowerSegment2StopFrequency, SettingsId.FrequencyResponseMeasurementLimitsLowerSegment2StopFrequency, invalid)
          Frequency(.LowerSegment3StartFrequency, ol.LowerSegment3StartFrequency, SettingsId.FrequencyResponseMeasurementLimitsLowerSegment3StartFrequency, invalid)
          Frequency(.LowerSegment3StopFrequency, ol.LowerSegment3StopFrequency, SettingsId.FrequencyResponseMeasurementLimitsLowerSegment3StopFrequency, invalid)
          Frequency(.UpperSegment1StartFrequency, ol.UpperSegment1StartFrequency, SettingsId.FrequencyResponseMeasurementLimitsUpperSegment1StartFrequency, invalid)
          Frequency(.UpperSegment1StopFrequency, ol.UpperSegment1StopFrequency, SettingsId.FrequencyResponseMeasurementLimitsUpperSegment1StopFrequency, invalid)
          Frequency(.UpperSegment2StartFrequency, ol.UpperSegment2StartFrequency, SettingsId.FrequencyResponseMeasurementLimitsUpperSegment2StartFrequency, invalid)
          Frequency(.UpperSegment2StopFrequency, ol.UpperSegment2StopFrequency, SettingsId.FrequencyResponseMeasurementLimitsUpperSegment2StopFrequency, invalid)
          Frequency(.UpperSegment3StartFrequency, ol.UpperSegment3StartFrequency, SettingsId.FrequencyResponseMeasurementLimitsUpperSegment3StartFrequency, invalid)
          Frequency(.UpperSegment3StopFrequency, ol.UpperSegment3StopFrequency, SettingsId.FrequencyResponseMeasurementLimitsUpperSegment3StopFrequency, invalid)
        End With
      End If
      If all OrElse id = MeasurementValidationSettingsId.ThdnVsFrequencyMeasurementSettings Then
        With c.thdPlusNvsFrequencyMeasurementConfiguration
          Dim ot As ThdPlusNvsFrequencyMeasurementConfiguration = o.thdPlusNvsFrequencyMeasurementConfiguration
          Frequency(.StartFrequency, ot.StartFrequency, SettingsId.FrequencyStart, invalid)
          Frequency(.StopFrequency, ot.StopFrequency, SettingsId.FrequencyStop, invalid)
          Level(.level, ot.level, .stimulusIsBluetooth, SettingsId.SignalLevel, invalid)
        End With
      End If
      If all OrElse id = MeasurementValidationSettingsId.ThdnVsLevelMeasurementSettings Then
        With c.thdPlusNvsLevelMeasurementConfiguration
          Dim ot As ThdPlusNvsLevelMeasurementConfiguration = o.thdPlusNvsLevelMeasurementConfiguration
          Frequency(.frequency, ot.frequency, SettingsId.FrequencySignal, invalid)
          Level(.StartLevel, ot.StartLevel, .stimulusIsBluetooth, SettingsId.SignalLevelStart, invalid)
          Level(.StopLevel, ot.StopLevel, .stimulusIsBluetooth, SettingsId.SignalLevelStop, invalid)
        End With
      End If
      Return c
    End Function

    ''' <summary>Stereo measurements need a stereo path (A2DP over Bluetooth, else stereo analogue audio); PESQ needs licence option 32.</summary>
    Private Function ComputeApplicable(ByVal s As InstrumentSettings) As ApplicableMeasurements
      Dim a As ApplicableMeasurements
      Dim stereo As Boolean
      If s.bluetoothConfig.bluetoothConnectionEnabled Then
        stereo = (s.CurrentBluetoothProfileConfig.profileType = BluetoothProfileType.A2DP)
      Else
        stereo = (s.CurrentTestSetConfig.analogueAudioType = AnalogueAudioType.Stereo)
      End If
      a.stereoPhaseMeasurementApplicable = stereo
      a.stereoSeparationMeasurementApplicable = stereo
      a.pesqMeasurementApplicable = mEnabledOptions.Contains(PesqOption)
      Return a
    End Function

    ''' <summary>Takes the checked settings; returns InvalidSettingApplied when a value was refused.</summary>
    Private Function Apply(ByVal s As InstrumentSettings, ByVal invalid As List(Of InvalidSettingInfo), ByVal count As Integer) As StatusCode
      Dim changed As Boolean
      SyncLock mLock
        If s.bluetoothConnectionHistory Is Nothing Then s.bluetoothConnectionHistory = New List(Of DutBluetoothInfo)
        mSettings = s
        Dim a As ApplicableMeasurements = ComputeApplicable(s)
        changed = Not a.Equals(mApplicable)
        mApplicable = a
      End SyncLock
      If changed Then RaiseEvent ApplicableMeasurementsChanged(Me, EventArgs.Empty)
      OnSettingsApplied()
      Return If(invalid.Count = count, StatusCode.Success, StatusCode.InvalidSettingApplied)
    End Function

    Private Function Checked(ByVal s As InstrumentSettings, ByRef invalid As List(Of InvalidSettingInfo)) As StatusCode
      If invalid Is Nothing Then invalid = New List(Of InvalidSettingInfo)
      Dim o As InstrumentSettings = Current
      Dim count As Integer = invalid.Count
      s.CurrentTestSetConfig = CheckTestSet(s.CurrentTestSetConfig, o.CurrentTestSetConfig, invalid)
      s.bluetoothConfig = CheckBluetooth(s.bluetoothConfig, o.bluetoothConfig, invalid)
      s.CurrentBluetoothProfileConfig = CheckProfile(s.CurrentBluetoothProfileConfig, o.CurrentBluetoothProfileConfig)
      s.CurrentMeasurementConfig = CheckMeasurement(s.CurrentMeasurementConfig, o.CurrentMeasurementConfig, MeasurementValidationSettingsId.None, invalid)
      Return Apply(s, invalid, count)
    End Function

    ''' <summary>The unit's configuration, read whole under the lock (a measurement round reads it from its own thread).</summary>
    Private ReadOnly Property Current() As InstrumentSettings
      Get
        SyncLock mLock
          Return mSettings
        End SyncLock
      End Get
    End Property

    Public Sub GetInstrumentConfiguration(ByRef settings As InstrumentSettings)
      LogCommand("GetInstrumentConfiguration")
      SyncLock mLock
        settings = mSettings
        settings.bluetoothConnectionHistory = New List(Of DutBluetoothInfo)(mSettings.bluetoothConnectionHistory)
      End SyncLock
    End Sub

    Public Function SetInstrumentConfiguration(ByVal settings As InstrumentSettings, ByRef invalid As List(Of InvalidSettingInfo)) As StatusCode
      LogCommand("SetInstrumentConfiguration")
      If settings.bluetoothConnectionHistory IsNot Nothing Then settings.bluetoothConnectionHistory = New List(Of DutBluetoothInfo)(settings.bluetoothConnectionHistory)
      Return Checked(settings, invalid)
    End Function

    Public Sub GetTestSetConfiguration(ByRef config As TestSetConfiguration)
      LogCommand("GetTestSetConfiguration")
      config = Current.CurrentTestSetConfig
    End Sub

    Public Function SetTestSetConfiguration(ByVal config As TestSetConfiguration, ByRef invalid As List(Of InvalidSettingInfo)) As StatusCode
      LogCommand("SetTestSetConfiguration")
      Dim s As InstrumentSettings = Current
      s.CurrentTestSetConfig = config
      Return Checked(s, invalid)
    End Function

    Public Sub GetBluetoothConfiguration(ByRef config As BluetoothConfiguration)
      LogCommand("GetBluetoothConfiguration")
      config = Current.bluetoothConfig
    End Sub

    Public Function SetBluetoothConfiguration(ByVal config As BluetoothConfiguration, ByRef invalid As List(Of InvalidSettingInfo)) As StatusCode
      LogCommand("SetBluetoothConfiguration")
      Dim s As InstrumentSettings = Current
      s.bluetoothConfig = config
      Return Checked(s, invalid)
    End Function

    Public Sub GetBluetoothProfile(ByRef config As BluetoothProfileConfiguration)
      LogCommand("GetBluetoothProfile")
      config = Current.CurrentBluetoothProfileConfig
    End Sub

    Public Function SetBluetoothProfile(ByVal config As BluetoothProfileConfiguration, ByRef invalid As List(Of InvalidSettingInfo)) As StatusCode
      LogCommand("SetBluetoothProfile")
      Dim s As InstrumentSettings = Current
      s.CurrentBluetoothProfileConfig = config
      Return Checked(s, invalid)
    End Function

    Public Sub GetMeasurementConfiguration(ByRef config As MeasurementConfiguration)
      LogCommand("GetMeasurementConfiguration")
      config = Current.CurrentMeasurementConfig
    End Sub

    Public Function SetMeasurementConfiguration(ByVal config As MeasurementConfiguration, ByRef invalid As List(Of InvalidSettingInfo)) As StatusCode
      LogCommand("SetMeasurementConfiguration")
      Dim s As InstrumentSettings = Current
      s.CurrentMeasurementConfig = config
      Return Checked(s, invalid)
    End Function

    ''' <summary>Checks a measurement configuration against the unit's ranges without applying it.</summary>
    Public Function ValidateMeasurementConfiguration(ByVal config As MeasurementConfiguration, ByVal id As MeasurementValidationSettingsId, ByRef invalid As List(Of InvalidSettingInfo)) As StatusCode
      LogCommand("ValidateMeasurementConfiguration")
      If invalid Is Nothing Then invalid = New List(Of InvalidSettingInfo)
      Dim count As Integer = invalid.Count
      CheckMeasurement(config, config, id, invalid)
      Return If(invalid.Count = count, StatusCode.Success, StatusCode.InvalidSettingApplied)
    End Function

    Public Sub GetApplicableMeasurements(ByRef applicable As ApplicableMeasurements)
      applicable = mApplicable
    End Sub

    ''' <summary>A level given on its own is refused as it stands when outside min..max.</summary>
    Private Function LevelAllowed(ByVal command As String, ByVal value As Double, ByVal min As Double, ByVal max As Double, ByRef invalid As List(Of InvalidSettingInfo)) As Boolean
      LogCommand(command)
      If invalid Is Nothing Then invalid = New List(Of InvalidSettingInfo)
      Return value >= min AndAlso value <= max
    End Function

    Public Function SetTestSetLcdContrast(ByVal contrast As Byte, ByRef invalid As List(Of InvalidSettingInfo)) As StatusCode
      If Not LevelAllowed("SetTestSetLcdContrast", contrast, 1, 10, invalid) Then Return StatusCode.ParameterOutOfRange
      mSettings.CurrentTestSetConfig.lcdContrast = contrast
      Return StatusCode.Success
    End Function

    ''' <summary>Sets the monitor volume of the source being monitored.</summary>
    Public Function SetTestSetMonitorLevel(ByVal level As Byte, ByRef invalid As List(Of InvalidSettingInfo)) As StatusCode
      If Not LevelAllowed("SetTestSetMonitorLevel", level, 0, 100, invalid) Then Return StatusCode.ParameterOutOfRange
      SyncLock mLock
        With mSettings.CurrentTestSetConfig
          Select Case .monitorSource
            Case TestSetMonitorSource.AnalogueAudioInput : .monitorAnalogueInputLevel = level
            Case TestSetMonitorSource.AnalogueAudioOutput : .monitorAnalogueOutputLevel = level
            Case TestSetMonitorSource.ReceivedBluetoothAudio : .monitorRxBluetoothLevel = level
            Case TestSetMonitorSource.TransmittedBluetoothAudio : .monitorTxBluetoothLevel = level
          End Select
        End With
      End SyncLock
      Return StatusCode.Success
    End Function

    ''' <summary>Sets the level (V) of the analogue output in use: the speaker volume or the line output level.</summary>
    Public Function SetTestSetOutputLevel(ByVal level As Single, ByRef invalid As List(Of InvalidSettingInfo)) As StatusCode
      SyncLock mLock
        With mSettings.CurrentTestSetConfig
          If .outputMode = TestSetOutputMode.Speaker Then
            If Not LevelAllowed("SetTestSetOutputLevel", level, 0.01, 2.83, invalid) Then Return StatusCode.ParameterOutOfRange
            .speakerVolume = level
          Else
            If Not LevelAllowed("SetTestSetOutputLevel", level, 0.001, 2, invalid) Then Return StatusCode.ParameterOutOfRange
            .lineOutputLevel = level
          End If
        End With
      End SyncLock
      Return StatusCode.Success
    End Function

    Public Function SetDutSpeakerLevel(ByVal level As Byte, ByRef invalid As List(Of InvalidSettingInfo)) As StatusCode
      If Not LevelAllowed("SetDutSpeakerLevel", level, 0, 15, invalid) Then Return StatusCode.ParameterOutOfRange
      mSettings.CurrentBluetoothProfileConfig.advancedScoConfiguration.dutSpeakerLevel = level
      Return StatusCode.Success
    End Function

    Public Function SetDutMicrophoneLevel(ByVal level As Byte, ByRef invalid As List(Of InvalidSettingInfo)) As StatusCode
      If Not LevelAllowed("SetDutMicrophoneLevel", level, 0, 15, invalid) Then Return StatusCode.ParameterOutOfRange
      mSettings.CurrentBluetoothProfileConfig.advancedScoConfiguration.dutMicrophoneLevel = level
      Return StatusCode.Success
    End Function

    ''' <summary>Back to the power-on configuration; the internal unit answers that no test set took it.</summary>
    Public Function Preset() As StatusCode
      LogCommand("Preset")
      OnPreset()
      Apply(DefaultSettings(), New List(Of InvalidSettingInfo), 0)
      Return If(mConnected, StatusCode.Success, StatusCode.NoTestSet)
    End Function
#End Region

#Region "Settings files"
    ' A settings file is the XML of InstrumentSettings (XmlSerializer) whose root carries a version attribute.

    Private Shared Function ReadSettingsFile(ByVal path As String, ByRef version As Integer) As XmlDocument
      Dim doc As New XmlDocument()
      doc.Load(path)
      If Not Integer.TryParse(doc.DocumentElement.GetAttribute("version"), version) Then version = 1
      Return doc
    End Function

    Public Function SaveSettings(ByVal path As String) As StatusCode
      LogCommand("SaveSettings")
      Dim s As InstrumentSettings = Nothing
      GetInstrumentConfiguration(s)
      Try
        Dim doc As New XmlDocument()
        Using w As New StringWriter()
          Call New XmlSerializer(GetType(InstrumentSettings)).Serialize(w, s)
          doc.LoadXml(w.ToString())
          doc.RemoveChild(doc.FirstChild)
        End Using
        doc.DocumentElement.SetAttribute("version", SettingsFileVersion.ToString())
        doc.Save(path)
      Catch ex As DirectoryNotFoundException
        Return StatusCode.ERR_SYS_FILE_PATH
      Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is ArgumentException
        Return StatusCode.FileAccessError
      End Try
      Return StatusCode.Success
    End Function

    Public Function LoadSettings(ByVal path As String, ByRef invalid As List(Of InvalidSettingInfo)) As StatusCode
      LogCommand("LoadSettings")
      If invalid Is Nothing Then invalid = New List(Of InvalidSettingInfo)
      Dim s As InstrumentSettings
      Try
        Dim version As Integer
        Dim doc As XmlDocument = ReadSettingsFile(path, version)
        If version > SettingsFileVersion Then Return StatusCode.ERR_SET_NEWER_FILE
        s = CType(New XmlSerializer(GetType(InstrumentSettings)).Deserialize(New XmlNodeReader(doc)), InstrumentSettings)
      Catch ex As Exception
        Return StatusCode.FileLoadError
      End Try
      Return Checked(s, invalid)
    End Function

    Public Function CheckSettingsFileVersion(ByVal path As String) As StatusCode
      LogCommand("CheckSettingsFileVersion")
      Dim version As Integer
      Try
        ReadSettingsFile(path, version)
      Catch ex As Exception
        Return StatusCode.FileLoadError
      End Try
      If version < SettingsFileVersion Then Return StatusCode.olderConfigurationFileVersion
      If version > SettingsFileVersion Then Return StatusCode.ERR_SET_NEWER_FILE
      Return StatusCode.Success
    End Function
#End Region

  End Class
End Namespace
