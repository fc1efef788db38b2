' Stand-in for the MT8855A instrument class library (simulated test set): nested data structures.
' Plain public fields, so that callers fill them through ByRef Get...(x) and XmlSerializer can write them.
Namespace Rendalor.SELNOVAN.MT8855x.TestSet
  Partial Public Class MT8855

    Public Structure BluetoothAddress
      Public nap As UInt16
      Public uap As Byte
      Public lap As UInt32
      Public Sub New(ByVal lap As UInt32, ByVal uap As Byte, ByVal nap As UInt16)
        Me.lap = lap : Me.uap = uap : Me.nap = nap
      End Sub
      ''' <summary>12 hex digits, NNNNUULLLLLL.</summary>
      Public Overrides Function ToString() As String
        Return String.Format("{0:X4}{1:X2}{2:X6}", nap, uap, lap)
      End Function
    End Structure

    Public Structure DutBluetoothInfo
      Public address As BluetoothAddress
      Public friendlyName As String
      Public IsValid As Boolean
    End Structure

    Public Structure ModelSerial
      Public Model As String
      Public Serial As String
      Public Sub New(ByVal model As String, ByVal serial As String)
        Me.Model = model : Me.Serial = serial
      End Sub
    End Structure

    Public Structure InvalidSettingInfo
      Public settingId As SettingsId
      Public status As SettingsStatusCode
      Public information1 As String
      Public information2 As String
      Public Sub New(ByVal settingId As SettingsId, ByVal status As SettingsStatusCode, ByVal information1 As String, ByVal information2 As String)
        Me.settingId = settingId : Me.status = status : Me.information1 = information1 : Me.information2 = information2
      End Sub
    End Structure

    Public Structure ApplicableMeasurements
      Public pesqMeasurementApplicable As Boolean
      Public stereoPhaseMeasurementApplicable As Boolean
      Public stereoSeparationMeasurementApplicable As Boolean
    End Structure

    Public Structure CalibrationData
      Public frequency As Long
      Public response As Single
    End Structure

    Public Structure BluetoothConfiguration
      Public bluetoothConnectionEnabled As Boolean
      Public passThroughEnabled As Boolean
      Public allowDutInitiatedConnection As Boolean
      Public bluetoothPowerLevel As BluetoothPowerLevel
      Public dutAddressSource As BluetoothDutAddressSource
      Public dutAddress As BluetoothAddress
      Public inquiryFilter As BluetoothInquiryFilter
      Public maxInquiryResponses As Integer
      Public maxInquiryTimeout As Integer
      Public connectionTimeout As Byte
      Public pagingTimeout As Byte
      Public pairingEnabled As Boolean
      Public passcode As String
      Public passcodeLength As Integer
    End Structure

    Public Structure AdvancedScoConfiguration
      Public dutMicrophoneLevel As Integer
      Public dutSpeakerLevel As Integer
      Public packetType As ScoPacketType
      Public voiceSetting As ScoVoiceSetting
    End Structure

    Public Structure BluetoothProfileConfiguration
      Public profileType As BluetoothProfileType
      Public a2dpRole As A2dpTestSetRole
      Public hsHfRole As HsHfTestSetRole
      Public testSetFunction As TestSetFunction
      Public dutMeasurementTarget As DutMeasurementTarget
      Public ringRequired As Boolean
      Public sbcCodecSamplingFrequency As SbcCodecSamplingFrequency
      Public scoConnectionType As ScoConnectionType
      Public useAdvancedScoConfiguration As Boolean
      Public advancedScoConfiguration As AdvancedScoConfiguration
    End Structure

    Public Structure TestSetConfiguration
      Public analogueAudioType As AnalogueAudioType
      Public inputSource As TestSetInputSource
      Public outputMode As TestSetOutputMode
      Public lineOutputLevel As Single
      Public speakerVolume As Single
      Public bluetoothDigitalOutputPeakLevel As Single
      Public digitalFullScaleLineInputLevel As Single
      Public lineInInputRangeType As TestSetInputRange
      Public lineInManualInputRange As TestSetManualInputRange
      Public microphoneInputRangeType As TestSetInputRange
      Public microphoneManualInputRange As TestSetManualInputRange
      Public phantomPowerOn As Boolean
      Public lcdContrast As Byte
      Public monitorSource As TestSetMonitorSource
      Public monitorAnalogueInputLevel As Byte
      Public monitorAnalogueOutputLevel As Byte
      Public monitorRxBluetoothLevel As Byte
      Public monitorTxBluetoothLevel As Byte
      Public microphoneCorrectionEnabled As Boolean
      Public microphoneCalibrationFilePath As String
      Public speakerCorrectionEnabled As Boolean
      Public speakerCalibrationFilePath As String
    End Structure

    Public Structure NumericMeasurementConfiguration
      Public referenceFrequency As UShort
      Public resolution As Byte
    End Structure

    Public Structure LevelMeasurementConfiguration
      Public measurementMode As MultipleFrequencyLevelMeasMode
      Public frequency1Enabled As Boolean
      Public frequency1 As UShort
      Public frequency2Enabled As Boolean
      Public frequency2 As UShort
      Public frequency3Enabled As Boolean
      Public frequency3 As UShort
      Public frequency4Enabled As Boolean
      Public frequency4 As UShort
      Public averagingEnabled As Boolean
      Public averagingNumber As Integer
      Public limitCheckingEnabled As Boolean
    End Structure

    Public Structure LevelMeasurementLimits
      Public referenceFrequencyLowerLimitAnalogue As Single
      Public referenceFrequencyUpperLimitAnalogue As Single
      Public referenceFrequencyLowerLimitBluetooth As Single
      Public referenceFrequencyUpperLimitBluetooth As Single
      Public frequency1LowerLimit As Single
      Public frequency1UpperLimit As Single
      Public frequency2LowerLimit As Single
      Public frequency2UpperLimit As Single
      Public frequency3LowerLimit As Single
      Public frequency3UpperLimit As Single
      Public frequency4LowerLimit As Single
      Public frequency4UpperLimit As Single
    End Structure

    Public Structure ThdMeasurementConfiguration
      Public harmonicSelection As ThdMeasurementHarmonicSelection
      Public numberOfHarmonics As Integer
      Public resultUnits As ThdMeasurementResultUnits
      Public averagingEnabled As Boolean
      Public averagingNumber As Integer
      Public limitCheckingEnabled As Boolean
    End Structure

    Public Structure ThdMeasurementLimits
      Public upperLimit As Single
    End Structure

    Public Structure ThdPlusNMeasurementConfiguration
      Public resultUnits As ThdMeasurementResultUnits
      Public averagingEnabled As Boolean
      Public averagingNumber As Integer
      Public limitCheckingEnabled As Boolean
    End Structure

    Public Structure ThdPlusNMeasurementLimits
      Public upperLimit As Single
    End Structure

    Public Structure SinadMeasurementConfiguration
      Public averagingEnabled As Boolean
      Public averagingNumber As Integer
      Public limitCheckingEnabled As Boolean
    End Structure

    Public Structure SinadMeasurementLimits
      Public lowerLimit As Single
    End Structure

    Public Structure StereoSeparationMeasurementConfiguration
      Public measuredChannel As StereoSeparationMeasurementChannel
      Public averagingEnabled As Boolean
      Public averagingNumber As Integer
      Public limitCheckingEnabled As Boolean
    End Structure

    Public Structure StereoSeparationMeasurementLimits
      Public lowerLimit As Single
    End Structure

    Public Structure StereoPhaseMeasurementConfiguration
      Public averagingEnabled As Boolean
      Public averagingNumber As Integer
      Public limitCheckingEnabled As Boolean
    End Structure

    Public Structure StereoPhaseMeasurementLimits
      Public limit As Integer
    End Structure

    Public Structure PesqMeasurementConfiguration
      Public referenceFilename As String
      Public calibrationFilename As String
      Public delayTime As Single
      Public averagingEnabled As Boolean
      Public averagingNumber As Integer
      Public limitCheckingEnabled As Boolean
    End Structure

    Public Structure PesqMeasurementLimits
      Public lowerLimit As Single
      Public target As PesqLimitCheckTarget
    End Structure

    Public Structure FrequencyResponseMeasurementConfiguration
      Public sweepType As FrequencyResponseMeasurementSweepType
      Public FrequencyScale As FrequencyResponseMeasurementFrequencyScale
      Public StartFrequency As UShort
      Public StopFrequency As UShort
      Public NumberOfFrequencySteps As UShort
      Public referenceFrequency As UShort
      Public frequencyList() As UShort
      Public averagingEnabled As Boolean
      Public averagingNumber As Byte
      Public limitCheckingEnabled As Boolean
    End Structure

    Public Structure FrequencyResponseMeasurementLimits
      Public LowerSegment1StartFrequency As UShort
      Public LowerSegment1StartLimit As Single
      Public LowerSegment1StopFrequency As UShort
      Public LowerSegment1StopLimit As Single
      Public LowerSegment2StartFrequency As UShort
      Public LowerSegment2StartLimit As Single
      Public LowerSegment2StopFrequency As UShort
      Public LowerSegment2StopLimit As Single
      Public LowerSegment3StartFrequency As UShort
      Public LowerSegment3StartLimit As Single
      Public LowerSegment3StopFrequency As UShort
      Public LowerSegment3StopLimit As Single
      Public UpperSegment1StartFrequency As UShort
      Public UpperSegment1StartLimit As Single
      Public UpperSegment1StopFrequency As UShort
      Public UpperSegment1StopLimit As Single
      Public UpperSegment2StartFrequency As UShort
      Public UpperSegment2StartLimit As Single
      Public UpperSegment2StopFrequency As UShort
      Public UpperSegment2StopLimit As Single
      Public UpperSegment3StartFrequency As UShort
      Public UpperSegment3StartLimit As Single
      Public UpperSegment3StopFrequency As UShort
      Public UpperSegment3StopLimit As Single
    End Structure

    Public Structure ThdPlusNvsFrequencyMeasurementConfiguration
      Public StartFrequency As UShort
      Public StopFrequency As UShort
      Public NumberOfFrequencySteps As Integer
      Public level As Single
      Public stimulusIsBluetooth As Boolean
      Public resultUnits As ThdMeasurementResultUnits
      Public averagingEnabled As Boolean
      Public averagingNumber As Integer
    End Structure

    Public Structure ThdPlusNvsLevelMeasurementConfiguration
      Public frequency As UShort
      Public StartLevel As Single
      Public StopLevel As Single
      Public NumberOfLevelSteps As Integer
      Public stimulusIsBluetooth As Boolean
      Public resultUnits As ThdMeasurementResultUnits
      Public averagingEnabled As Boolean
      Public averagingNumber As Integer
    End Structure

    Public Structure FftMeasurementConfiguration
      Public updateMode As FftUpdateMode
    End Structure

    Public Structure MeasurementConfiguration
      Public numericMeasurementConfiguration As NumericMeasurementConfiguration
      Public levelMeasurementEnabled As Boolean
      Public levelMeasurementConfiguration As LevelMeasurementConfiguration
      Public levelMeasurementLimits As LevelMeasurementLimits
      Public thdMeasurementEnabled As Boolean
      Public thdMeasurementConfiguration As ThdMeasurementConfiguration
      Public thdMeasurementLimits As ThdMeasurementLimits
      Public thdPlusNMeasurementEnabled As Boolean
      Public thdPlusNMeasurementConfiguration As ThdPlusNMeasurementConfiguration
      Public thdPlusNMeasurementLimits As ThdPlusNMeasurementLimits
      Public sinadMeasurementEnabled As Boolean
      Public sinadMeasurementConfiguration As SinadMeasurementConfiguration
      Public sinadMeasurementLimits As SinadMeasurementLimits
      Public stereoSeparationMeasurementEnabled As Boolean
      Public stereoSeparationMeasurementConfiguration As StereoSeparationMeasurementConfiguration
      Public stereoSeparationMeasurementLimits As StereoSeparationMeasurementLimits
      Public stereoPhaseMeasurementEnabled As Boolean
      Public stereoPhaseMeasurementConfiguration As StereoPhaseMeasurementConfiguration
      Public stereoPhaseMeasurementLimits As StereoPhaseMeasurementLimits
      Public pesqMeasurementEnabled As Boolean
      Public pesqMeasurementConfiguration As PesqMeasurementConfiguration
      Public pesqMeasurementLimits As PesqMeasurementLimits
      Public frequencyResponseMeasurementEnabled As Boolean
      Public frequencyResponseMeasurementConfiguration As FrequencyResponseMeasurementConfiguration
      Public frequencyResponseMeasurementLimits As FrequencyResponseMeasurementLimits
      Public thdPlusNvsFrequencyMeasurementEnabled As Boolean
      Public thdPlusNvsFrequencyMeasurementConfiguration As ThdPlusNvsFrequencyMeasurementConfiguration
      Public thdPlusNvsLevelMeasurementEnabled As Boolean
      Public thdPlusNvsLevelMeasurementConfiguration As ThdPlusNvsLevelMeasurementConfiguration
      Public fftMeasurementEnabled As Boolean
      Public fftMeasurementConfiguration As FftMeasurementConfiguration
    End Structure

    Public Structure InstrumentSettings
      Public CurrentTestSetConfig As TestSetConfiguration
      Public bluetoothConfig As BluetoothConfiguration
      Public CurrentBluetoothProfileConfig As BluetoothProfileConfiguration
      Public CurrentMeasurementConfig As MeasurementConfiguration
      Public bluetoothConnectionHistory As List(Of DutBluetoothInfo)
    End Structure

    ' Results. Each carries the averaging counters and the limit-check status of its round.

    Public Structure LevelMeasurementResult
      Public enabled As Boolean
      Public stereo As Boolean
      Public resultUnits As MeasurementLevelUnits
      Public avgCount As Integer
      Public avgSize As Integer
      Public avgComplete As Boolean
      Public limitCheckStatus As MeasurementResultLimitCheckStatus
      Public referenceResultFrequency As UShort
      Public leftChannelReferenceResult As Single
      Public rightChannelReferenceResult As Single
      Public leftChannelReferenceLimitCheckStatus As MeasurementResultLimitCheckStatus
      Public rightChannelReferenceLimitCheckStatus As MeasurementResultLimitCheckStatus
      Public relative1ResultEnabled As Boolean
      Public relative1ResultFrequency As UShort
      Public leftChannelRelative1Result As Single
      Public rightChannelRelative1Result As Single
      Public leftChannelRelative1LimitCheckStatus As MeasurementResultLimitCheckStatus
      Public rightChannelRelative1LimitCheckStatus As MeasurementResultLimitCheckStatus
      Public relative2ResultEnabled As Boolean
      Public relative2ResultFrequency As UShort
      Public leftChannelRelative2Result As Single
      Public rightChannelRelative2Result As Single
      Public leftChannelRelative2LimitCheckStatus As MeasurementResultLimitCheckStatus
      Public rightChannelRelative2LimitCheckStatus As MeasurementResultLimitCheckStatus
      Public relative3ResultEnabled As Boolean
      Public relative3ResultFrequency As UShort
      Public leftChannelRelative3Result As Single
      Public rightChannelRelative3Result As Single
      Public leftChannelRelative3LimitCheckStatus As MeasurementResultLimitCheckStatus
      Public rightChannelRelative3LimitCheckStatus As MeasurementResultLimitCheckStatus
      Public relative4ResultEnabled As Boolean
      Public relative4ResultFrequency As UShort
      Public leftChannelRelative4Result As Single
      Public rightChannelRelative4Result As Single
      Public leftChannelRelative4LimitCheckStatus As MeasurementResultLimitCheckStatus
      Public rightChannelRelative4LimitCheckStatus As MeasurementResultLimitCheckStatus
    End Structure

    Public Structure ThdMeasurementResult
      Public enabled As Boolean
      Public stereo As Boolean
      Public resultUnits As ThdMeasurementResultUnits
      Public avgCount As Integer
      Public avgSize As Integer
      Public avgComplete As Boolean
      Public limitCheckStatus As MeasurementResultLimitCheckStatus
      Public leftChannelResult As Single
      Public rightChannelResult As Single
      Public leftChannelLimitCheckStatus As MeasurementResultLimitCheckStatus
      Public rightChannelLimitCheckStatus As MeasurementResultLimitCheckStatus
    End Structure

    Public Structure ThdPlusNMeasurementResult
      Public enabled As Boolean
      Public stereo As Boolean
      Public resultUnits As ThdMeasurementResultUnits
      Public avgCount As Integer
      Public avgSize As Integer
      Public avgComplete As Boolean
      Public limitCheckStatus As MeasurementResultLimitCheckStatus
      Public leftChannelResult As Single
      Public rightChannelResult As Single
      Public leftChannelLimitCheckStatus As MeasurementResultLimitCheckStatus
      Public rightChannelLimitCheckStatus As MeasurementResultLimitCheckStatus
    End Structure

    Public Structure SinadMeasurementResult
      Public enabled As Boolean
      Public stereo As Boolean
      Public avgCount As Integer
      Public avgSize As Integer
      Public avgComplete As Boolean
      Public limitCheckStatus As MeasurementResultLimitCheckStatus
      Public leftChannelResult As Single
      Public rightChannelResult As Single
      Public leftChannelLimitCheckStatus As MeasurementResultLimitCheckStatus
      Public rightChannelLimitCheckStatus As MeasurementResultLimitCheckStatus
    End Structure

    Public Structure StereoSeparationMeasurementResult
      Public enabled As Boolean
      Public avgCount As Integer
      Public avgSize As Integer
      Public avgComplete As Boolean
      Public limitCheckStatus As MeasurementResultLimitCheckStatus
      Public result As Single
    End Structure

    Public Structure StereoPhaseMeasurementResult
      Public enabled As Boolean
      Public avgCount As Integer
      Public avgSize As Integer
      Public avgComplete As Boolean
      Public limitCheckStatus As MeasurementResultLimitCheckStatus
      Public result As Integer
    End Structure

    Public Structure PesqMeasurementResult
      Public enabled As Boolean
      Public twoSpeakers As Boolean
      Public status As PesqMeasurementStatus
      Public avgCount As Integer
      Public avgSize As Integer
      Public avgComplete As Boolean
      Public limitCheckTarget As PesqLimitCheckTarget
      Public limitCheckStatus As MeasurementResultLimitCheckStatus
      Public leftChannelPesqScore As Single
      Public leftChannelMosScore As Single
      Public rightChannelPesqScore As Single
      Public rightChannelMosScore As Single
      Public leftChannelLimitCheckStatus As MeasurementResultLimitCheckStatus
      Public rightChannelLimitCheckStatus As MeasurementResultLimitCheckStatus
    End Structure

    Public Structure FrequencyResponseMeasurementResult
      Public enabled As Boolean
      Public stereo As Boolean
      Public avgCount As Integer
      Public avgSize As Integer
      Public avgComplete As Boolean
      Public limitCheckStatus As MeasurementResultLimitCheckStatus
      Public channelReferenceUnits As MeasurementLevelUnits
      Public leftChannelReference As Single
      Public rightChannelReference As Single
      Public numberOfPoints As Integer
      Public TotalNumberOfSteps As Integer
      Public frequencyPoints() As Long
      Public leftChannelResults() As Single
      Public rightChannelResults() As Single
    End Structure

    Public Structure FftMeasurementResult
      Public enabled As Boolean
      Public stereo As Boolean
      Public samplingFrequency As Single
      Public numberOfPoints As Integer
      Public frequencyPoints() As Single
      Public leftChannelResults() As Single
      Public rightChannelResults() As Single
    End Structure

    Public Structure ThdPlusNvsFrequencyMeasurementResult
      Public enabled As Boolean
      Public stereo As Boolean
      Public avgCount As Integer
      Public avgSize As Integer
      Public avgComplete As Boolean
      Public NumberOfPoints As Integer
      Public TotalNumberOfSteps As Integer
      Public frequencyPoints() As UShort
      Public leftChannelResults() As Single
      Public rightChannelResults() As Single
    End Structure

    Public Structure ThdPlusNvsLevelMeasurementResult
      Public enabled As Boolean
      Public stereo As Boolean
      Public avgCount As Integer
      Public avgSize As Integer
      Public avgComplete As Boolean
      Public NumberOfPoints As Integer
      Public TotalNumberOfSteps As Integer
      Public levelValues() As Single
      Public leftChannelResults() As Single
      Public rightChannelResults() As Single
    End Structure

  End Class
End Namespace
