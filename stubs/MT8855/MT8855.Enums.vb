' Stand-in for the MT8855A instrument class library (simulated test set): nested enumerations.
' Where the callers spell one meaning several ways, every spelling is a member and they share one value.
Namespace Rendalor.SELNOVAN.MT8855x.TestSet
  Partial Public Class MT8855

    Public Enum StatusCode
      Success = 0 : OK = 0 : NoError = 0 : kOk = 0 : eStatusSUCCESS = 0
      InvalidSettingApplied = 1 : ERR_SET_INVALID_SETTINGS_STRUCTURE = 1
      olderConfigurationFileVersion = 2 : ERR_SET_OLDER_FILE = 2 : WrongMinorVersion = 2
      ERR_SET_NEWER_FILE = 3
      ERR_SET_VERSION_INCOMPATIBLE = 4 : WrongMajorVersion = 4
      ERR_SET_FILE_TAMPERED = 6
      FileLoadError = 7 : ERR_SYS_FILE_CORRUPT = 7 : ErrorFileCorrupt = 7
      ERR_SYS_FILE_INVALID = 8 : ErrorFileDoesNotApplyToModel = 8
      ERR_SYS_FILE_PATH = 9 : ErrorFileDoesNotExist = 9
      FileAccessError = 10
      FileIOError = 11
      ERR_SYS_TESTSET_NOCONNECTION = 12 : NoTestSet = 12 : NoTestSetFound = 12 : InstrumentNotConnected = 12 : EMPTY = 12
      ERR_SYS_TESTSET_NORESPONSE = 13 : sendingCommandFailed = 13
      ERR_SYS_TESTSET_INCOMPATIBLE = 14 : FirmwareNotCompatible = 14 : InstrumentFirmwareIncompatible = 14
      ERR_SYS_BOOTSTRAP_RUNNING = 15 : BootModeOnlyCommandSent = 15 : InstrumentFirmwareNotLoaded = 15
      ConnectionListnerTimedOut = 16
      NotConnectedToSimulator = 17 : BluetoothConnectionFailed = 17
      PassThroughModeEnabled = 18
      measurementsAlreadyRunning = 19
      invalidParameterPassed = 20
      ParameterOutOfRange = 21 : VoltageTooLarge = 21
      ConfigConflictInd = 22
      ConfigConflictResolved = 23
      InvalidModeForSubMode = 24
      UnknownError = 25
      WRONG_OPT_NO = 30 : InvalidOptionNumberRequested = 30
      FAIL_OPT = 31
      ALREADY_OPT = 32
      MAX_OPT = 33
      ACTION = 34 : ActionFailed = 34
      OptionAlreadyDisabledByUser = 35
      OptionCannotBeDisabledFirmwareOptionTooOld = 36
      PesqOptionNotEnabled = 40
      NoPesqCalibrationFile = 41
      InvalidPesqCalibrationFile = 42
      CorruptedPesqCalibrationFile = 43
      CalibrationFileAccessDenied = 50
      CalibrationFileDoesNotExist = 51
      CalibrationFileIsReadOnly = 52
      CalibrationFileNameNotValid = 53
      CalibrationFilePathNotValid = 54
      InvalidCalData = 55
    End Enum

    Public Enum SettingsStatusCode
      ERR_OUT_OF_RANGE = 1 : OutOfRange = 1 : ParameterValueOutOfRange = 1
      ERR_OUT_OF_RANGE_INTEGER = 2
      ERR_OUT_OF_RANGE_REFERENCE = 3
      ERR_INVALID_ENTRY = 4 : InvalidValue = 4 : InvalidParameterValue = 4
      ERR_NOT_POWER_OF_TWO = 5
      ERR_STRING_TOO_SHORT = 6
      ERR_INVALID_ORDER = 7
      ERR_INVALID_FILE = 8
      ERR_FILE_PATH = 9
      ERR_FILE_NOT_EXISTS = 10
      ERR_DATA_TOO_LARGE = 11
      ERR_PESQ_INVALID_FILE = 12
      ERR_NO_ASTS_OPTION = 13
      ERR_ADDRESS_UNUSABLE = 14
      ERR_BAD_DATA = 15
      ERR_CANNOT_READ = 16
      ERR_ITEM_INVALID_FOR_FILE = 17
    End Enum

    ''' <summary>The ranged settings a Set or LoadSettings can reject, and the fields whose text the program could not read.</summary>
    Public Enum SettingsId
      SignalLevel
      SignalLevelStart
      SignalLevelStop
      FrequencySignal
      FrequencyStart
      FrequencyStop
      PairingPinLength
      LevelMeasurementFrequency1
      LevelMeasurementFrequency2
      LevelMeasurementFrequency3
      LevelMeasurementFrequency4
      NumericMeasurementReferenceFrequency
      FrequencyResponseMeasurementConfigurationFrequencyList
      FrequencyResponseMeasurementConfigurationReferenceFrequency
      FrequencyResponseMeasurementConfigurationStartFrequency
      FrequencyResponseMeasurementConfigurationStopFrequency
      FrequencyResponseMeasurementLimitsLowerSegment1StartFrequency
      FrequencyResponseMeasurementLimitsLowerSegment1StopFrequency
      FrequencyResponseMeasurementLimitsLowerSegment2StartFrequency
      FrequencyResponseMeasurementLimitsLowerSegment2StopFrequency
      FrequencyResponseMeasurementLimitsLowerSegment3StartFrequency
      FrequencyResponseMeasurementLimitsLowerSegment3StopFrequency
      FrequencyResponseMeasurementLimitsUpperSegment1StartFrequency
      FrequencyResponseMeasurementLimitsUpperSegment1StopFrequency
      FrequencyResponseMeasurementLimitsUpperSegment2StartFrequency
      FrequencyResponseMeasurementLimitsUpperSegment2StopFrequency
      FrequencyResponseMeasurementLimitsUpperSegment3StartFrequency
      FrequencyResponseMeasurementLimitsUpperSegment3StopFrequency
      LevelMeasurementConfigurationAveragingNumber
      LevelMeasurementLimitsReferenceFrequencyUpperLimitAnalogue
      LevelMeasurementLimitsReferenceFrequencyLowerLimitAnalogue
      LevelMeasurementLimitsReferenceFrequencyUpperLimitBluetooth
      LevelMeasurementLimitsReferenceFrequencyLowerLimitBluetooth
      LevelMeasurementLimitsFrequency1UpperLimit
      LevelMeasurementLimitsFrequency1LowerLimit
      LevelMeasurementLimitsFrequency2UpperLimit
      LevelMeasurementLimitsFrequency2LowerLimit
      LevelMeasurementLimitsFrequency3UpperLimit
      LevelMeasurementLimitsFrequency3LowerLimit
      LevelMeasurementLimitsFrequency4UpperLimit
      LevelMeasurementLimitsFrequency4LowerLimit
      ThdMeasurementConfigurationNumberOfHarmonics
      ThdMeasurementConfigurationAveragingNumber
      ThdMeasurementLimitsUpperLimit
      ThdPlusNMeasurementConfigurationAveragingNumber
      ThdPlusNMeasurementLimitsUpperLimit
      SinadMeasurementConfigurationAveragingNumber
      SinadMeasurementLimitsLowerLimit
      StereoSeparationMeasurementConfigurationAveragingNumber
      StereoSeparationMeasurementLimitsLowerLimit
      StereoPhaseMeasurementConfigurationAveragingNumber
      StereoPhaseMeasurementLimitsLimit
      PesqMeasurementConfigurationDelayTime
      PesqMeasurementConfigurationAveragingNumber
      PesqMeasurementLimitsLowerLimit
      ThdPlusNvsFrequencyMeasurementConfigurationNumberOfFrequencySteps
      ThdPlusNvsFrequencyMeasurementConfigurationAveragingNumber
      ThdPlusNvsLevelMeasurementConfigurationNumberOfLevelSteps
      ThdPlusNvsLevelMeasurementConfigurationAveragingNumber
      FrequencyResponseMeasurementConfigurationAveragingNumber
      FrequencyResponseMeasurementLimitsUpperSegment1StartLimit
      FrequencyResponseMeasurementLimitsUpperSegment1StopLimit
      FrequencyResponseMeasurementLimitsLowerSegment1StartLimit
      FrequencyResponseMeasurementLimitsLowerSegment1StopLimit
      FrequencyResponseMeasurementLimitsUpperSegment2StartLimit
      FrequencyResponseMeasurementLimitsUpperSegment2StopLimit
      FrequencyResponseMeasurementLimitsLowerSegment2StartLimit
      FrequencyResponseMeasurementLimitsLowerSegment2StopLimit
      FrequencyResponseMeasurementLimitsUpperSegment3StartLimit
      FrequencyResponseMeasurementLimitsUpperSegment3StopLimit
      FrequencyResponseMeasurementLimitsLowerSegment3StartLimit
      FrequencyResponseMeasurementLimitsLowerSegment3StopLimit
    End Enum

    Public Enum MeasurementValidationSettingsId
      None
      LevelMeasurementSettings
      ThdMeasurementSettings
      ThdnMeasurementSettings
      SinadMeasurementSettings
      StereoSeparationMeasurementSettings
      StereoPhaseMeasurementSettings
      PesqMeasurementSettings
      FrequencyResponseMeasurementSettings
      ThdnVsLevelMeasurementSettings
      ThdnVsFrequencyMeasurementSettings
      FftSettings
    End Enum

    Public Enum MeasurementResultLimitCheckStatus
      Pass = 0 : PassWithinLimits = 0 : LimitCheckWithinLimits = 0
      Fail = 1 : TestFailed = 1 : FailOutOfLimits = 1
      FailHigh = 2 : FailAboveUpperLimit = 2 : LimitCheckAboveHighLimit = 2
      FailLow = 3 : FailBelowLowerLimit = 3 : LimitCheckBelowLowLimit = 3
      Disabled = 4 : NotConfigured = 4 : LimitCheckNotPerformed = 4
      NotApplicable = 4 : NotTested = 4 : None = 4
      Invalid = 5 : LimitCheckError = 5 : Unknown = 5 : NoApplicableLimitChecks = 5 : NOT_SET = 5 : MT_NO_LIMIT_AVAILABLE = 5
      LimitCheckAboveLowLimit = 6
      LimitCheckBelowHighLimit = 7
    End Enum

    Public Enum TestSetState
      Unknown = 0
      NotConfigured = 1
      ConnectingTestSet = 2
      ConfiguringTestSet = 3
      Connected = 4
      ReconnectingTestSet = 5
      DisconnectingTestSet = 6
      Invalid = 7
    End Enum

    Public Enum TestSetCompatibilityStatus
      Compatible = 0 : NO_CHECK = 0
      CLASS_LIB_TOO_OLD = 2
      PROGRAM_CLASS_LIB_TOO_OLD = 3
    End Enum

    Public Enum TestSetCodeStatus
      Code_None = 0
      BOOTSTRAP_SOFTWARE = 1
      APPLICATION_SOFTWARE = 2
    End Enum

    Public Enum TestSequenceExecutionState
      Idle = 0 : None = 0 : Off = 0 : Stopped = 0
      [Single] = 1 : SingleRun = 1 : RunOnce = 1
      Continuous = 2 : ContinuousRun = 2 : Running = 2 : Active = 2 : [On] = 2 : Started = 2
      Finding = 4
      DisableStartButton = 5 : Done = 5 : Failed = 5
      waveformTransfer = 7
    End Enum

    Public Enum BluetoothConnectionState
      Idle = 0
      Disconnected = 1 : Disconnect = 1 : NotConnected = 1
      Listening = 2
      Inquiring = 3
      Connecting = 4 : EstablishingConnection = 4
      PairInitiate = 5
      Connected = 6 : TX_AUDIO = 6
      AdoptedByUser = 7
      Paired = 8
      Ringing = 9
      Timeout = 10 : ConnectionTimeout = 10
      PageTimeout = 11 : Page_Timeout = 11
      AuthenticationFailure = 12 : Authentication_Failed = 12
      Rejected = 13 : ConnectionRejected = 13
      PairFailure = 14 : Pairing_Failed = 14
      PairTimedOut = 15 : Pairing_Timeout = 15
      ProfileNotSupported = 16 : Unsupported_Profile = 16
      ConnectionFailure = 17 : Failed = 17
      DisconnectTimedOut = 18
      FailedToDisconnect = 19 : TestSetFailedToDisconnect = 19
      HostTimeout = 20
      PacketTypeNotSupported = 21
      AirCodeNotSupported = 22
      AirCodeMismatch = 23
      None = 24
      NoSpectrumAnalyzer = 25
      OFF = 26
    End Enum

    Public Enum BluetoothPairingState
      NotPaired
      Paired
    End Enum

    Public Enum BluetoothInquiryStatus
      Idle = 0 : Invalid = 0
      Starting = 1
      InProgress = 2 : InquiryInProgress = 2
      DeviceFound = 3
      Stopping = 4
      Complete = 5 : Completed = 5 : InquirySuccess = 5
      InquirySuccessPartial = 6
      InquirySuccessWithNoResults = 7
      Cancelled = 8 : Aborted = 8 : InquiryAborted = 8
      TimedOut = 9 : InquiryTimeout = 9
      Failed = 10 : InquiryFailure = 10
    End Enum

    Public Enum BluetoothDutAddressSource
      Address = 0 : EnterDutAddress = 0 : Manual = 0 : Ui = 0
      Inquiry = 1
      FriendlyName = 2 : InquiryPlusName = 2
    End Enum

    Public Enum BluetoothInquiryFilter
      AllDevices
      AudioVideo
      Telephony
    End Enum

    Public Enum BluetoothPowerLevel
      CableConnection = 0 : RFCable = 0
      OverAir = 1 : RFAIR = 1
    End Enum

    Public Enum BluetoothProfileType
      A2DP = 0 : Advanced_Audio_Distribution_Profile = 0 : ProfileA2DP = 0
      HSP = 1 : HfHs = 1 : HeadSet = 1 : Headset_Profile = 1 : Hs = 1 : ProfileHSP = 1 : HsHfForHeadset = 1
      HFP = 2 : HandsFree = 2 : Hands_Free_Profile = 2 : Hf = 2 : ProfileHFP = 2 : HsHfForHandsFree = 2
      Ag = 3 : hfpAg = 3
      ProfileHFPWideBand = 4
      SCO = 5 : SCO_eSCO_Connection = 5 : ScoEfscoOnly = 5 : ScoEsco = 5 : AVDTP = 5
      Lea = 6
      BluetoothAnalogue = 7
      Oob = 8
    End Enum

    Public Enum A2dpTestSetRole
      Source = 0 : A2dpSource = 0 : AudioSource = 0
      Sink = 1 : A2dpSink = 1 : AudioSink = 1
    End Enum

    Public Enum HsHfTestSetRole
      AG = 0 : AudioGateway = 0 : Gateway = 0 : HfAudioGateWay = 0
      DV = 1 : Device = 1 : DeviceAndControl = 1
      HandsFree = 2 : HsHandsFree = 2
      Headset = 3
      Analyzer = 4
      Generator = 5
    End Enum

    Public Enum TestSetFunction
      DutMeasurement = 0
      HsHfConnection = 1
      Transmitter = 2 : Generator = 2
      Receiver = 3 : Analyser = 3 : Analyzer = 3
      Mic = 4
      Loudspeaker = 5
      RemoteControlled = 6
      InitiatorZidane = 7
      ResponderPirlo = 8
    End Enum

    Public Enum DutMeasurementTarget
      AudioInput = 0 : Microphone = 0 : DutMicrophone = 0 : Input = 0 : MicrophoneModel = 0
      AudioOutput = 1 : Speaker = 1 : OneSpeaker = 1 : DutOneSpeaker = 1 : SpeakerModel = 1 : Downlink = 1
      TwoSpeakers = 2 : DutTwoSpeakers = 2
      AudioInputAndOutput = 3 : MicSpeaker = 3 : TotalSystem = 3
      PhoneAntenna = 4
      PhoneException = 5
      PhoneLoudspeaker = 6
    End Enum

    Public Enum SbcCodecSamplingFrequency
      FrequencyOf44_1kHz
      FrequencyOf48kHZ
    End Enum

    Public Enum ScoConnectionType
      Sco = 0 : scoConnectionTypeSco = 0
      Esco = 1
    End Enum

    Public Enum ScoPacketType
      HV1 = 0 : scoPacketTypeHv1 = 0
      HV2 = 1 : scoPacketTypeHv2 = 1
      HV3 = 2 : scoPacketTypeHv3 = 2
      scoPacketTypeEv3 = 3
      scoPacketTypeEv4 = 4
      scoPacketTypeEv5 = 5
      EV3_2EV3 = 6 : scoPacketTypeEdr2Ev3 = 6
      scoPacketTypeEdr2Ev5 = 7
      scoPacketTypeEdr3Ev3 = 8
      scoPacketTypeEdr3Ev5 = 9
    End Enum

    Public Enum ScoVoiceSetting
      scoVoiceSettingCvsd
      scoVoiceSettingMuLaw
      scoVoiceSettingALaw
    End Enum

    Public Enum AnalogueAudioType
      Mono1 = 0 : MonoOneChannel = 0
      Mono2 = 1 : MonoTwoChannels = 1
      Stereo = 2
      Rf = 3
    End Enum

    Public Enum TestSetInputSource
      Off = 0
      Mic = 1 : Microphone = 1 : MicLeftRight = 1
      Line = 2 : LineIn = 2 : LineInput = 2 : LineInLeftRight = 2
    End Enum

    Public Enum TestSetOutputMode
      Off = 0 : None = 0 : AudioOutputOff = 0
      Line = 1 : LineOut = 1 : LineOutput = 1 : LineOutLeftRight = 1
      Speaker = 2 : SpeakerLeft = 2
    End Enum

    Public Enum TestSetInputRange
      Auto
      Manual
    End Enum

    Public Enum TestSetManualInputRange
      MicPeak50mV
      MicPeak100mV
      MicPeak320mV
      MicPeak1v
      MicPeak2v
      LineInPeak1275mV
      LineInPeak2550mV
      LineInPeak5100mV
      LineInPeak10200mV
    End Enum

    Public Enum TestSetMonitorSource
      Off = 0 : None = 0
      AnalogueAudioInput = 1 : AalogueInput = 1
      AnalogueAudioOutput = 2 : AnalogueOutput = 2
      ReceivedBluetoothAudio = 3 : RxBluetooth = 3
      TransmittedBluetoothAudio = 4 : TxBluetooth = 4
    End Enum

    Public Enum PhantomPowerStatus
      Off = 0
      [On] = 1
    End Enum

    Public Enum MeasurementLevelUnits
      dBm = 0
      dBuV = 1 : Dbv = 1
      Vrms = 2
    End Enum

    Public Enum MultipleFrequencyLevelMeasMode
      Sequential
      MultiTone
    End Enum

    Public Enum ThdMeasurementResultUnits
      Percent = 0 : percentage = 0 : pct = 0
      dB = 1 : Logarithmic = 1
    End Enum

    Public Enum ThdMeasurementHarmonicSelection
      Automatic = 0 : allHarmonics = 0
      UserSet = 1 : Harmonic_2Factor_to_LastFifth_Expert = 1
    End Enum

    Public Enum StereoSeparationMeasurementChannel
      Left
      Right
    End Enum

    Public Enum FrequencyResponseMeasurementSweepType
      Swept = 0 : Linear = 0
      List = 1 : FrequencyList = 1 : List_Interactive = 1
      List_FromFileUsefulConstantAmplitude_Expert = 2
      List_FromFileRelativeToPesqReferencTrace_Expert = 3
    End Enum

    Public Enum FrequencyResponseMeasurementFrequencyScale
      Linear = 0
      Logarithmic = 1 : Logarithm = 1
    End Enum

    Public Enum FrequencyResponseMeasurementType
      Absolute
      Relative
    End Enum

    Public Enum FftResolution
      Normal
      High
    End Enum

    Public Enum FftUpdateMode
      Numeric
      Graphical
      Both
    End Enum

    Public Enum PesqLimitCheckTarget
      PesqOrMos = 0 : pesq = 0
      MosOnly = 1 : mos = 1
    End Enum

    Public Enum PesqCalibrationStatus
      ValidResult = 0
      InvalidResult = 1 : Failed = 1
      SignalLevelOutOfRange = 2
    End Enum

    Public Enum PesqMeasurementStatus
      InvalidNone = 0
      InvalidGeneralError
      InvalidPesqRefInputTooLong
      InvalidPesqDegInputTooLong
      InvalidPesqTestInputTooLong
      InvalidPesqSpeechActivity
      InvalidPesqSignalLength
      InvalidPesqRefInputNotEnoughSpeech
      InvalidPesqDegInputNotEnoughSpeech
      InvalidPesqRefInputTooMuchSpeech
      InvalidPesqDegInputTooMuchSpeech
    End Enum

    Public Enum CalibrationMode
      Microphone
      Speaker
    End Enum

    <Flags()> Public Enum ExportOptions
      NumericMeasurements = 1
      FftMeasurement = 2
      FrequencyResponseMeasurement = 4
      ThdPlusNvsFrequencyMeasurement = 8 : ThdPlusNvsFrequencyGraphData = 8
      ThdPlusNvsLevelMeasurement = 16 : ThdPlusNvsLevelGraphData = 16
      AllResults = 31
    End Enum

  End Class
End Namespace
