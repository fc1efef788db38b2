Imports System.ComponentModel
Imports Rendalor.SELNOVAN.MT8855x.TestSet

Namespace MT8855x.BlueAudio

    ''' <summary>
    ''' The user interface seen by the application: the settings and results it exchanges with the
    ''' interface, the updates it pushes to it and the requests the interface raises back. The
    ''' Windows implementation is UserInterface. UI settings are mostly text as typed, with a units
    ''' enum beside each value; the application converts them to and from the instrument's types.
    ''' </summary>
    Public MustInherit Class UserInterfaceBase

#Region "Enums"
        ' Where the application and the windows spell one state differently, both names share a value.
        Public Enum MeasurementMode
            ''' <summary>
            ''' Continuous, Manual and Normal all have the value 0, so a variable set to Manual
            ''' compares equal to Continuous and Normal. A Select Case cannot tell them apart, and a
            ''' later Case that names an alias of an earlier one is never reached. A new field of
            ''' this type starts at 0.
            ''' </summary>
            Continuous = 0
            Manual = 0
            Normal = 0
            ''' <summary>
            ''' Script, Auto and Automatic all equal 1. A new mode needs an explicit value, because
            ''' a member with no initializer takes the previous value plus one, so one added after
            ''' Automatic would become 2.
            ''' </summary>
            Script = 1
            Auto = 1
            Automatic = 1
        End Enum

        Public Enum TestSetState
            ''' <summary>
            ''' Idle and Ready both equal 0, which is also the value a TestSetState field or
            ''' variable holds before it is set.
            ''' </summary>
            Idle = 0
            Ready = 0
            ''' <summary>
            ''' A member with no initializer takes the previous member's value plus one, aliases
            ''' included. IdleNoTestSet follows Ready (0), so it is 1, and TestSetUnknown copies
            ''' that 1. IdleIncompatible then becomes 2 and IdleBootMode 3, Connected is 4,
            ''' Connecting 5, and the list ends with Unknown at 15.
            ''' </summary>
            IdleNoTestSet
            ''' <summary>
            ''' Each alias sits straight after the member it copies, so the next implicit value
            ''' still counts on from that member. Inserting a member anywhere above Unknown would
            ''' shift each later value by one, which matters wherever a value is stored or compared
            ''' as a number.
            ''' </summary>
            TestSetUnknown = IdleNoTestSet
            IdleIncompatible
            Incompatible = IdleIncompatible
            IdleBootMode
            NotConfigured = IdleBootMode
            Connected
            ''' <summary>
            ''' BluetoothEnabled shares 4 with Connected, so a test for Connected also holds for
            ''' BluetoothEnabled.
            ''' </summary>
            BluetoothEnabled = Connected
            ''' <summary>
            ''' From here each member has a distinct value: Connecting 5, Disconnecting 6, Inquiring
            ''' 7, MeasuringAnalogue 8, MeasuringBluetooth 9, NameDiscovery 10, PassThroughRunning
            ''' 11, Configuring 12 and Reconnecting 13.
            ''' </summary>
            Connecting
            Disconnecting
            Inquiring
            MeasuringAnalogue
            MeasuringBluetooth
            NameDiscovery
            PassThroughRunning
            Configuring
            Reconnecting
            ''' <summary>
            ''' Invalid is 14 and Unknown is 15. Unlike AudioPathState, Unknown here is not the
            ''' default value; the default is 0, which is Idle.
            ''' </summary>
            Invalid
            Unknown
        End Enum

        Public Enum AudioPathState
            ''' <summary>
            ''' Unknown is 0, the value of an AudioPathState that was never assigned. NotAttached is
            ''' 1 and Active is 2.
            ''' </summary>
            Unknown
            NotAttached
            Active
        End Enum

        Public Enum MT8855ProfileRole
            ''' <summary>
            ''' Each value has two names, a profile role and an MT8855 name. The pairs run from 0 to
            ''' 7; for example HfpDevice and MT8855BABlueHf are both 2. A value set through one
            ''' naming therefore reads back under the other with no lookup table.
            ''' </summary>
            A2dpSource = 0
            MT8855BABluePro = 0
            A2dpSink = 1
            MT8855VABluePro = 1
            HfpDevice = 2
            MT8855BABlueHf = 2
            HspDevice = 3
            MT8855VABlueHf = 3
            HfpAudiogateway = 4
            MT8855BABlueAg = 4
            HspAudioGateway = 5
            MT8855VABlueAg = 5
            ''' <summary>
            ''' ScoEscoOnlyGenerator and MT8855VALea are both 6, and ScoEscoOnlyAnalyser and
            ''' MT8855BALea are both 7, the last pair.
            ''' </summary>
            ScoEscoOnlyGenerator = 6
            MT8855VALea = 6
            ScoEscoOnlyAnalyser = 7
            MT8855BALea = 7
        End Enum

        ' The settings tables list units by name (ToString). Where two names share a value, this
        ' declaration order makes ToString return the windows' name (Hz, kHz, dBFS, dBr, ...).
        Public Enum MeasurementFrequencyUnits
            Hertz = 0
            ''' <summary>
            ''' Hz and Hertz are both 0, and kHz and KiloHertz are both 1. Either name passed to a
            ''' conversion therefore gives the same result, as in CompareTo below, which names Hz as
            ''' the target unit.
            ''' </summary>
            Hz = 0
            kHz = 1
            KiloHertz = 1
        End Enum

        Public Enum MeasurementLevelUnits
            ''' <summary>
            ''' There are five values, 0 to 4: dBm and dBFS are 0, dBr and dB 1, milliVolts and
            ''' mVrms 2, Volts and Vrms 3, and dBmV 4, the only one with a single name. A units
            ''' field that is never set reads as 0, that is dBm or dBFS.
            ''' </summary>
            dBm = 0
            dBFS = 0
            dBr = 1
            dB = 1
            milliVolts = 2
            mVrms = 2
            Volts = 3
            Vrms = 3
            dBmV = 4
        End Enum
#End Region

#Region "Configuration structures"
        Public Structure AdvancedScoConfiguration
            ''' <summary>
            ''' The levels are kept as text, so a field that is never set is Nothing.
            ''' </summary>
            Public dutMicrophoneLevel, dutSpeakerLevel As String
            Public packetType As MT8855.ScoPacketType
            Public voiceSetting As MT8855.ScoVoiceSetting
        End Structure

        ''' <summary>
        ''' ManualTestBTControlEvents fills this with Convert.Mt8855ToUiBluetoothConfiguration, from
        ''' the instrument's configuration and connection history, and hands it to
        ''' UpdateBluetoothConfiguration. Because it is a Structure, each pass copies the fields, so
        ''' edits to the interface's copy do not reach the caller's.
        ''' </summary>
        Public Structure BluetoothConfiguration
            Public allowDutInitiatedConnection, bluetoothConnectionEnabled, pairingEnabled, passThroughEnabled As Boolean
            Public bluetoothPowerLevel As MT8855.BluetoothPowerLevel
            Public dutAddressSource As MT8855.BluetoothDutAddressSource
            Public inquiryFilter As MT8855.BluetoothInquiryFilter
            ''' <summary>
            ''' Timeouts, inquiry counts, the PIN and the address are all text. Turning them into
            ''' numbers is left to the application's conversion, not this structure.
            ''' </summary>
            Public connectionTimeout, dutAddress, maxInquiryResponses, maxInquiryWaitTime, pagingTimeout, pairingPin, pairingPinLength As String
        End Structure

        ''' <summary>
        ''' AdvancedScoConfiguration is held by value, so copying a profile configuration copies
        ''' those SCO settings with it. useAdvancedScoConfiguration is a separate flag beside them.
        ''' </summary>
        Public Structure BluetoothProfileConfiguration
            Public a2dpTestSetRole As MT8855.A2dpTestSetRole
            Public advancedScoConfiguration As AdvancedScoConfiguration
            Public dutMeasurementTarget As MT8855.DutMeasurementTarget
            Public hsHfTestSetRole As MT8855.HsHfTestSetRole
            Public profileType As MT8855.BluetoothProfileType
            Public ringRequired, useAdvancedScoConfiguration As Boolean
            Public sbcCodecSamplingFrequency As MT8855.SbcCodecSamplingFrequency
            Public scoConnectionType As MT8855.ScoConnectionType
            Public testSetFunction As MT8855.TestSetFunction
        End Structure

        Public Structure TestSetConfiguration
            Public analogueAudioType As MT8855.AnalogueAudioType
            Public bluetoothDigitalOutputPeakLevel, digitalFSLineInputLevel, lineOutputLevel, speakerVolume As String
            Public monitorAnalogueInputLevel, monitorAnalogueOutputLevel, monitorRxBluetoothLevel, monitorTxBluetoothLevel As String
            Public microphoneCalibrationFilePath, speakerCalibrationFilePath As String
            Public microphoneCorrectionEnabled, speakerCorrectionEnabled, phantomPowerOn As Boolean
            Public inputSource As MT8855.TestSetInputSource
            Public lcdContrast As Integer
            Public lineInInputRange, microphoneInputRange As MT8855.TestSetInputRange
            Public lineInManualInputRange, microphoneManualInputRange As MT8855.TestSetManualInputRange
            Public monitorSource As MT8855.TestSetMonitorSource
            Public outputMode As MT8855.TestSetOutputMode
        End Structure

        Public Structure FftMeasurementConfiguration
            Public updateMode As MT8855.FftUpdateMode
        End Structure

        ''' <summary>
        ''' A point is text plus units, so one list can mix Hz and kHz entries. Implementing
        ''' CompareTo makes such a list sortable with List.Sort or Array.Sort.
        ''' </summary>
        Public Structure FrequencyResponseMeasurementFrequencyPoint
            Implements IComparable(Of FrequencyResponseMeasurementFrequencyPoint)
            Public frequency As String
            Public frequencyUnits As MeasurementFrequencyUnits

            ' Sorts the points by their frequency in Hz.
            Public Function CompareTo(ByVal other As FrequencyResponseMeasurementFrequencyPoint) As Integer Implements IComparable(Of FrequencyResponseMeasurementFrequencyPoint).CompareTo
                ' Both frequencies go through the same conversion to Hz, and the two Doubles are
                ' compared. A point of "2" kHz therefore sorts after "500" Hz, because 2000 is
                ' more than 500, even though 2 is the smaller typed number. The result is the
                ' negative, zero or positive value from Double.CompareTo.
                Return ConversionFunctions.ConvertMeasurementFrequencyStringToDouble(frequency, frequencyUnits, MeasurementFrequencyUnits.Hz).CompareTo( _
                       ConversionFunctions.ConvertMeasurementFrequencyStringToDouble(other.frequency, other.frequencyUnits, MeasurementFrequencyUnits.Hz))
            End Function
        End Structure

        ''' <summary>
        ''' The start, stop and reference frequencies each have their own units field, so "20" Hz
        ''' and "20" kHz differ only in that field.
        ''' </summary>
        Public Structure FrequencyResponseMeasurementConfiguration
            Public averagingEnabled, limitCheckingEnabled As Boolean
            Public averagingNumber, numberOfFrequencySteps, referenceFrequency, startFrequency, stopFrequency As String
            ''' <summary>
            ''' An array inside a Structure is a reference. Copying the configuration copies that
            ''' reference, so two copies share one frequencyList, and an element changed in one
            ''' shows in the other. The field is Nothing until it is assigned.
            ''' </summary>
            Public frequencyList() As FrequencyResponseMeasurementFrequencyPoint
            Public frequencyScale As MT8855.FrequencyResponseMeasurementFrequencyScale
            Public referenceFrequencyUnits, startFrequencyUnits, stopFrequencyUnits As MeasurementFrequencyUnits
            Public sweepType As MT8855.FrequencyResponseMeasurementSweepType
        End Structure

        ''' <summary>Three upper and three lower straight segments, each from a start to a stop point.</summary>
        Public Structure FrequencyResponseMeasurementLimits
            ''' <summary>
            ''' Each segment takes four strings: start frequency, stop frequency, start limit and
            ''' stop limit. Its frequency units and limit units are declared further down.
            ''' </summary>
            Public lowerSegment1StartFrequency, lowerSegment1StopFrequency, lowerSegment1StartLimit, lowerSegment1StopLimit As String
            Public lowerSegment2StartFrequency, lowerSegment2StopFrequency, lowerSegment2StartLimit, lowerSegment2StopLimit As String
            Public lowerSegment3StartFrequency, lowerSegment3StopFrequency, lowerSegment3StartLimit, lowerSegment3StopLimit As String
            Public upperSegment1StartFrequency, upperSegment1StopFrequency, upperSegment1StartLimit, upperSegment1StopLimit As String
            Public upperSegment2StartFrequency, upperSegment2StopFrequency, upperSegment2StartLimit, upperSegment2StopLimit As String
            Public upperSegment3StartFrequency, upperSegment3StopFrequency, upperSegment3StartLimit, upperSegment3StopLimit As String
            ''' <summary>
            ''' There are six frequency-units fields and six limit-units fields, one of each per
            ''' segment, so segments of the same trace can use different units.
            ''' </summary>
            Public lowerSegment1FrequencyUnits, lowerSegment2FrequencyUnits, lowerSegment3FrequencyUnits As MeasurementFrequencyUnits
            Public upperSegment1FrequencyUnits, upperSegment2FrequencyUnits, upperSegment3FrequencyUnits As MeasurementFrequencyUnits
            Public lowerSegment1LimitUnits, lowerSegment2LimitUnits, lowerSegment3LimitUnits As MeasurementLevelUnits
            Public upperSegment1LimitUnits, upperSegment2LimitUnits, upperSegment3LimitUnits As MeasurementLevelUnits
        End Structure

        Public Structure LevelMeasurementConfiguration
            ''' <summary>
            ''' Each of the four frequencies has its own enable flag and its own units.
            ''' LevelMeasurementResult has a matching set of relative1 to relative4 fields.
            ''' </summary>
            Public averagingEnabled, limitCheckingEnabled, frequency1Enabled, frequency2Enabled, frequency3Enabled, frequency4Enabled As Boolean
            Public averagingNumber, frequency1, frequency2, frequency3, frequency4 As String
            Public frequency1Units, frequency2Units, frequency3Units, frequency4Units As MeasurementFrequencyUnits
            Public measurementMode As MT8855.MultipleFrequencyLevelMeasMode
        End Structure

        Public Structure LevelMeasurementLimits
            Public frequency1LowerLimit, frequency1UpperLimit, frequency2LowerLimit, frequency2UpperLimit As String
            Public frequency3LowerLimit, frequency3UpperLimit, frequency4LowerLimit, frequency4UpperLimit As String
            ''' <summary>
            ''' The reference limits are kept twice, once for analogue and once for Bluetooth, while
            ''' the four per-frequency limits have one pair each.
            ''' </summary>
            Public referenceFrequencyLowerLimitAnalogue, referenceFrequencyUpperLimitAnalogue As String
            Public referenceFrequencyLowerLimitBluetooth, referenceFrequencyUpperLimitBluetooth As String
        End Structure

        Public Structure NumericMeasurementConfiguration
            Public referenceFrequency As String
            Public referenceFrequencyUnits As MeasurementFrequencyUnits
            Public resolution As MT8855.FftResolution
        End Structure

        Public Structure PesqMeasurementConfiguration
            Public averagingEnabled, limitCheckingEnabled As Boolean
            ''' <summary>
            ''' The calibration and reference file names are held as text and are Nothing until set.
            ''' </summary>
            Public averagingNumber, calibrationFilename, delayTime, referenceFilename As String
        End Structure

        Public Structure PesqMeasurementLimits
            Public lowerLimit As String
            Public target As MT8855.PesqLimitCheckTarget
        End Structure

        Public Structure SinadMeasurementConfiguration
            Public averagingEnabled, limitCheckingEnabled As Boolean
            Public averagingNumber As String
        End Structure

        Public Structure SinadMeasurementLimits
            Public lowerLimit As String
        End Structure

        Public Structure StereoPhaseMeasurementConfiguration
            Public averagingEnabled, limitCheckingEnabled As Boolean
            Public averagingNumber As String
        End Structure

        Public Structure StereoPhaseMeasurementLimits
            Public limit As String
        End Structure

        Public Structure StereoSeparationMeasurementConfiguration
            Public averagingEnabled, limitCheckingEnabled As Boolean
            Public averagingNumber As String
            Public measuredChannel As MT8855.StereoSeparationMeasurementChannel
        End Structure

        Public Structure StereoSeparationMeasurementLimits
            Public lowerLimit As String
        End Structure

        Public Structure ThdMeasurementConfiguration
            Public averagingEnabled, limitCheckingEnabled As Boolean
            Public averagingNumber, numberOfHarmonics As String
            Public harmonicSelection As MT8855.ThdMeasurementHarmonicSelection
            Public resultUnits As MT8855.ThdMeasurementResultUnits
        End Structure

        ''' <summary>Also the limits of the THD+N measurement.</summary>
        Public Structure ThdMeasurementLimits
            ''' <summary>
            ''' There is a single upper limit. MeasurementConfiguration uses this type for both
            ''' thdMeasurementLimits and thdPlusNMeasurementLimits.
            ''' </summary>
            Public upperLimit As String
        End Structure

        Public Structure ThdPlusNMeasurementConfiguration
            Public averagingEnabled, limitCheckingEnabled As Boolean
            Public averagingNumber As String
            Public resultUnits As MT8855.ThdMeasurementResultUnits
        End Structure

        Public Structure ThdPlusNvsFrequencyMeasurementConfiguration
            Public averagingEnabled, stimulusIsBluetooth As Boolean
            ''' <summary>
            ''' The range is a start and stop frequency with a number of steps, all as text. Start
            ''' and stop each have their own units.
            ''' </summary>
            Public averagingNumber, level, numberOfFrequencySteps, startFrequency, stopFrequency As String
            Public levelUnits As MeasurementLevelUnits
            Public startFrequencyUnits, stopFrequencyUnits As MeasurementFrequencyUnits
            Public resultUnits As MT8855.ThdMeasurementResultUnits
        End Structure

        Public Structure ThdPlusNvsLevelMeasurementConfiguration
            Public averagingEnabled, stimulusIsBluetooth As Boolean
            ''' <summary>
            ''' This mirrors the vs-frequency configuration with level and frequency swapped. The
            ''' start and stop levels take MeasurementLevelUnits, and the single frequency takes
            ''' MeasurementFrequencyUnits.
            ''' </summary>
            Public averagingNumber, frequency, numberOfLevelSteps, startLevel, stopLevel As String
            Public frequencyUnits As MeasurementFrequencyUnits
            Public startLevelUnits, stopLevelUnits As MeasurementLevelUnits
            Public resultUnits As MT8855.ThdMeasurementResultUnits
        End Structure

        ''' <summary>
        ''' Each measurement has a configuration and, where present, a limits structure, all held by
        ''' value, plus its own enabled flag. A copy duplicates all of these except arrays such as
        ''' frequencyList, which stay shared between copies.
        ''' </summary>
        Public Structure MeasurementConfiguration
            Public fftMeasurementEnabled, frequencyResponseMeasurementEnabled, levelMeasurementEnabled, pesqMeasurementEnabled As Boolean
            Public sinadMeasurementEnabled, stereoPhaseMeasurementEnabled, stereoSeparationMeasurementEnabled, thdMeasurementEnabled As Boolean
            Public thdPlusNMeasurementEnabled, thdPlusNvsFrequencyMeasurementEnabled, thdPlusNvsLevelMeasurementEnabled As Boolean
            Public fftMeasurementConfiguration As FftMeasurementConfiguration
            Public frequencyResponseMeasurementConfiguration As FrequencyResponseMeasurementConfiguration
            Public frequencyResponseMeasurementLimits As FrequencyResponseMeasurementLimits
            Public levelMeasurementConfiguration As LevelMeasurementConfiguration
            Public levelMeasurementLimits As LevelMeasurementLimits
            Public numericMeasurementConfiguration As NumericMeasurementConfiguration
            Public pesqMeasurementConfiguration As PesqMeasurementConfiguration
            Public pesqMeasurementLimits As PesqMeasurementLimits
            Public sinadMeasurementConfiguration As SinadMeasurementConfiguration
            Public sinadMeasurementLimits As SinadMeasurementLimits
            Public stereoPhaseMeasurementConfiguration As StereoPhaseMeasurementConfiguration
            Public stereoPhaseMeasurementLimits As StereoPhaseMeasurementLimits
            Public stereoSeparationMeasurementConfiguration As StereoSeparationMeasurementConfiguration
            Public stereoSeparationMeasurementLimits As StereoSeparationMeasurementLimits
            Public thdMeasurementConfiguration As ThdMeasurementConfiguration
            ''' <summary>
            ''' Both fields are of type ThdMeasurementLimits, so the THD and THD+N limits have the
            ''' same shape but are stored separately.
            ''' </summary>
            Public thdMeasurementLimits, thdPlusNMeasurementLimits As ThdMeasurementLimits
            Public thdPlusNMeasurementConfiguration As ThdPlusNMeasurementConfiguration
            Public thdPlusNvsFrequencyMeasurementConfiguration As ThdPlusNvsFrequencyMeasurementConfiguration
            Public thdPlusNvsLevelMeasurementConfiguration As ThdPlusNvsLevelMeasurementConfiguration
        End Structure

        ''' <summary>
        ''' A test case holds its Bluetooth, profile, measurement and test set settings by value.
        ''' LoopCounter is an Integer, not text, and the TestCaseLoopCounterUpdated event reports a
        ''' new count by test case index.
        ''' </summary>
        Public Structure TestCaseConfiguration
            Public name As String
            Public enabled As Boolean
            Public LoopCounter As Integer
            Public applicableMeasurements As MT8855.ApplicableMeasurements
            Public bluetoothConfiguration As BluetoothConfiguration
            Public bluetoothProfileConfiguration As BluetoothProfileConfiguration
            Public measurementConfiguration As MeasurementConfiguration
            Public testSetConfiguration As TestSetConfiguration
        End Structure

        Public Structure TestPlanConfiguration
            Public name As String
            Public generateReport, updateDatabase As Boolean
            ''' <summary>
            ''' A List is a reference, so copies of a TestPlanConfiguration share one list of test
            ''' cases, and the field is Nothing until assigned. The test cases are structures:
            ''' reading one from the list gives a copy, and VB will not compile an assignment to a
            ''' field of that copy. To change a case, change a copy and store it back at its index.
            ''' </summary>
            Public testCases As List(Of TestCaseConfiguration)
        End Structure
#End Region

#Region "Result structures"
        Public Structure FftMeasurementResult
            Public enabled, stereo As Boolean
            ''' <summary>
            ''' numberOfPoints is kept beside the three arrays. The arrays are shared by reference
            ''' between copies of the result.
            ''' </summary>
            Public numberOfPoints As Integer
            Public samplingFrequency As Single
            Public frequencyPoints(), leftChannelResults(), rightChannelResults() As Double
        End Structure

        ''' <summary>
        ''' This interface structure is not the type FileSavedFreqResponse writes to a .gtd file;
        ''' that class holds MT8855.FrequencyResponseMeasurementResult. GetFrequencyResponseResults
        ''' returns this structure, and UpdateFrequencyResponseMeasurementReference takes it as a
        ''' reference trace.
        ''' </summary>
        Public Structure FrequencyResponseMeasurementResult
            Public enabled, stereo, avgComplete As Boolean
            Public avgCount, avgSize, maxindex, numberOfPoints, TotalNumberOfSteps As Integer
            Public frequencyValues(), leftChannelResults(), rightChannelResults() As Double
            ''' <summary>
            ''' Each channel's reference level is text, with its own MeasurementLevelUnits beside
            ''' it.
            ''' </summary>
            Public leftChannelReference, rightChannelReference As String
            Public leftChannelRefUnits, rightChannelRefUnits As MeasurementLevelUnits
        End Structure

        Public Structure LevelMeasurementResult
            Public enabled, stereo, avgComplete As Boolean
            ''' <summary>
            ''' avgCount, avgSize and avgComplete appear in most of the result structures.
            ''' FftMeasurementResult has none of them.
            ''' </summary>
            Public avgCount, avgSize As Integer
            Public referenceResultFrequency, relative1ResultFrequency, relative2ResultFrequency, relative3ResultFrequency, relative4ResultFrequency As String
            Public referenceResultFrequencyUnits, relative1ResultFrequencyUnits, relative2ResultFrequencyUnits, relative3ResultFrequencyUnits, relative4ResultFrequencyUnits As MeasurementFrequencyUnits
            Public relative1ResultEnabled, relative2ResultEnabled, relative3ResultEnabled, relative4ResultEnabled As Boolean
            Public leftChannelReferenceResult, leftChannelRelative1Result, leftChannelRelative2Result, leftChannelRelative3Result, leftChannelRelative4Result As String
            Public rightChannelReferenceResult, rightChannelRelative1Result, rightChannelRelative2Result, rightChannelRelative3Result, rightChannelRelative4Result As String
            Public leftChannelReferenceResultUnits, rightChannelReferenceResultUnits As MeasurementLevelUnits
            ''' <summary>
            ''' Each reading has its own limit-check status: the reference and relatives 1 to 4, on
            ''' each channel. That makes five per channel and ten in all.
            ''' </summary>
            Public leftChannelReferenceLimitCheckStatus, leftChannelRelative1LimitCheckStatus, leftChannelRelative2LimitCheckStatus, leftChannelRelative3LimitCheckStatus, leftChannelRelative4LimitCheckStatus As MT8855.MeasurementResultLimitCheckStatus
            Public rightChannelReferenceLimitCheckStatus, rightChannelRelative1LimitCheckStatus, rightChannelRelative2LimitCheckStatus, rightChannelRelative3LimitCheckStatus, rightChannelRelative4LimitCheckStatus As MT8855.MeasurementResultLimitCheckStatus
        End Structure

        Public Structure PesqMeasurementResult
            ''' <summary>
            ''' PESQ uses twoSpeakers where the other results use stereo. It carries both a MOS and
            ''' a PESQ score for each channel, plus the target the limit was checked against.
            ''' </summary>
            Public enabled, twoSpeakers, avgComplete As Boolean
            Public avgCount, avgSize As Integer
            Public leftChannelMosScore, leftChannelPesqScore, rightChannelMosScore, rightChannelPesqScore As String
            Public leftChannelLimitCheckStatus, rightChannelLimitCheckStatus As MT8855.MeasurementResultLimitCheckStatus
            Public limitCheckTarget As MT8855.PesqLimitCheckTarget
            Public status As MT8855.PesqMeasurementStatus
        End Structure

        Public Structure SinadMeasurementResult
            Public enabled, stereo, avgComplete As Boolean
            Public avgCount, avgSize As Integer
            Public leftChannelResult, rightChannelResult As String
            Public leftChannelLimitCheckStatus, rightChannelLimitCheckStatus As MT8855.MeasurementResultLimitCheckStatus
        End Structure

        Public Structure StereoPhaseMeasurementResult
            ''' <summary>
            ''' Stereo phase gives one result for the pair of channels. It therefore has no stereo
            ''' flag and a single limit-check status, and stereo separation below is laid out the
            ''' same way.
            ''' </summary>
            Public enabled, avgComplete As Boolean
            Public avgCount, avgSize As Integer
            Public result As String
            Public limitCheckStatus As MT8855.MeasurementResultLimitCheckStatus
        End Structure

        Public Structure StereoSeparationMeasurementResult
            Public enabled, avgComplete As Boolean
            Public avgCount, avgSize As Integer
            Public result As String
            Public limitCheckStatus As MT8855.MeasurementResultLimitCheckStatus
        End Structure

        Public Structure ThdMeasurementResult
            ''' <summary>
            ''' The THD and THD+N results have exactly the same fields; only the structure name
            ''' differs.
            ''' </summary>
            Public enabled, stereo, avgComplete As Boolean
            Public avgCount, avgSize As Integer
            Public leftChannelResult, rightChannelResult As String
            Public leftChannelLimitCheckStatus, rightChannelLimitCheckStatus As MT8855.MeasurementResultLimitCheckStatus
            Public resultUnits As MT8855.ThdMeasurementResultUnits
        End Structure

        Public Structure ThdPlusNMeasurementResult
            Public enabled, stereo, avgComplete As Boolean
            Public avgCount, avgSize As Integer
            Public leftChannelResult, rightChannelResult As String
            Public leftChannelLimitCheckStatus, rightChannelLimitCheckStatus As MT8855.MeasurementResultLimitCheckStatus
            Public resultUnits As MT8855.ThdMeasurementResultUnits
        End Structure

        Public Structure ThdPlusNvsFrequencyMeasurementResult
            Public enabled, stereo, avgComplete As Boolean
            ''' <summary>
            ''' NumberOfPoints and totalNumberOfSteps are separate counts beside the arrays. In this
            ''' structure and the vs-level one the field is spelled NumberOfPoints with a capital N,
            ''' unlike numberOfPoints in the FFT and frequency response results.
            ''' </summary>
            Public avgCount, avgSize, NumberOfPoints, totalNumberOfSteps As Integer
            Public frequencyValues(), leftChannelResults(), rightChannelResults() As Double
        End Structure

        Public Structure ThdPlusNvsLevelMeasurementResult
            Public enabled, stereo, avgComplete As Boolean
            Public avgCount, avgSize, NumberOfPoints, totalNumberOfSteps As Integer
            ''' <summary>
            ''' levelValues takes the place that frequencyValues has in the vs-frequency result.
            ''' </summary>
            Public levelValues(), leftChannelResults(), rightChannelResults() As Double
        End Structure
#End Region

#Region "Other structures"
        ''' <summary>One point of a microphone or speaker calibration curve.</summary>
        Public Structure CalibrationData
            ''' <summary>
            ''' The frequency and response are both text. UpdateCalibrationData passes one such
            ''' point together with its calibration mode and file path.
            ''' </summary>
            Public frequency, response As String
        End Structure

        Public Structure DutBluetoothInfo
            ''' <summary>
            ''' ManualTestBTControlEvents reads address as at least 12 hex digits with no separators
            ''' and splits it into digits 1 to 4, 5 to 6 and 7 to 12 to build the instrument's
            ''' address. When address is Nothing, the default address is used. friendlyName is
            ''' passed through as it is.
            ''' </summary>
            Public address, friendlyName As String
        End Structure

        Public Structure DebugLogStatusStruct
            ''' <summary>
            ''' LogSize and Progress are Integers and are handed together to DebugLogFormUpdate.
            ''' </summary>
            Public LogSize, Progress As Integer
        End Structure

        ''' <summary>The filter of a database query; dates are day/month/year text.</summary>
        Public Structure DatabaseQuery
            ''' <summary>
            ''' The dates are text, not DateTime values. Because this is a Structure, a query read
            ''' through another property or variable is a copy, and setting a property on it leaves
            ''' the original unchanged.
            ''' </summary>
            Public Property FromDate As String
            Public Property ToDate As String
            Public Property DUTBluetoothAddress As String
            ''' <summary>
            ''' A Stack is a reference, so copies of the query share it. It is Nothing until set.
            ''' </summary>
            Public Property DUTBluetoothAddresses As Stack(Of String)
            Public Property QueryPassed As Boolean
            ''' <summary>
            ''' QueryPassed and QueryFailed are separate Booleans, so either, both or neither may be
            ''' set.
            ''' </summary>
            Public Property QueryFailed As Boolean
            Public Property Level As Boolean
            Public Property THD As Boolean
            Public Property THDN As Boolean
            Public Property SINAD As Boolean
            Public Property StereoPhase As Boolean
            Public Property StereoSeparation As Boolean
            Public Property PESQ As Boolean
        End Structure

        ''' <summary>One row of the database query results grid, which binds to these properties.</summary>
        Public Class DatabaseReportHeader
            ''' <summary>
            ''' This is a Class, unlike the structures above. The BindingList given to
            ''' UpdateDatabaseQueryResults therefore holds references, and a change to a row object
            ''' is seen through the list.
            ''' </summary>
            Public Property Idx As Integer
            Public Property StartDate As String
            Public Property BTAddr As String
            Public Property LimitCheckStatus As String
            Public Property TestSet As String
        End Class
#End Region

#Region "Events"
        ''' <summary>
        ''' InstrumentControl handles this. It does nothing when the requested model and serial are
        ''' already active. Otherwise it switches sets, falls back to the internal set if the switch
        ''' fails, runs the compatibility check and refreshes the display.
        ''' </summary>
        Public Event ActiveTestSetChanged(ByVal sender As Object, ByVal e As ActiveTestSetChangedEventArgs)
        Public Event BluetoothConfigurationUpdated(ByVal sender As Object, ByVal e As BluetoothConfigurationUpdatedEventArgs)
        Public Event BluetoothConnectionEnableUpdated(ByVal sender As Object, ByVal e As BluetoothConnectionEnableUpdatedEventArgs)
        Public Event SystemModeUpdated(ByVal sender As Object, ByVal e As SystemModeUpdatedEventArgs)
        ''' <summary>
        ''' ManualTestBTControlEvents acts on this only when the active set is connected and
        ''' compatible. Otherwise the request is dropped without a message.
        ''' </summary>
        Public Event BluetoothConnectionRequested(ByVal sender As Object, ByVal e As BluetoothConnectionRequestedEventArgs)
        Public Event BluetoothConnectionHistoryRequested(ByVal sender As Object, ByVal e As EventArgs)
        Public Event BluetoothDisconnectionRequested(ByVal sender As Object, ByVal e As EventArgs)
        Public Event BluetoothInquiryRequested(ByVal sender As Object, ByVal e As EventArgs)
        ''' <summary>
        ''' Cancel is the one inquiry request that ManualTestBTControlEvents passes on without
        ''' checking connection or compatibility.
        ''' </summary>
        Public Event BluetoothInquiryCancelRequested(ByVal sender As Object, ByVal e As EventArgs)
        Public Event BluetoothPairRequested(ByVal sender As Object, ByVal e As EventArgs)
        Public Event BluetoothUnPairRequested(ByVal sender As Object, ByVal e As EventArgs)
        Public Event BluetoothProfileConfigurationUpdated(ByVal sender As Object, ByVal e As BluetoothProfileConfigurationUpdatedEventArgs)
        Public Event CalibrationDataRequested(ByVal sender As Object, ByVal e As CalibrationEventArgs)
        Public Event CalibrationDataUpdated(ByVal sender As Object, ByVal e As CalibrationEventArgs)
        ''' <summary>
        ''' InstrumentControl answers this with a start-up scan, CheckForTestSets(True).
        ''' </summary>
        Public Event CheckForTestSets(ByVal sender As Object, ByVal e As EventArgs)
        Public Event CloseRequested(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        Public Event DatabaseDisplayReport(ByVal sender As Object, ByVal e As DatabaseDisplayReportEventArgs)
        Public Event DatabaseFileLoadRequested(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs)
        Public Event DatabaseFileNameRequested(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs)
        Public Event DatabaseQueryUpdated(ByVal sender As Object, ByVal e As DatabaseQueryUpdatedEventArgs)
        ''' <summary>
        ''' The event is spelled DatabaseStatusRequsted, while its raising method is
        ''' OnDatabaseStatusRequested. A handler must name the event with its spelling as it stands.
        ''' </summary>
        Public Event DatabaseStatusRequsted(ByVal sender As Object, ByVal e As DatabaseStatusEventArgs)
        ''' <summary>
        ''' This event carries no sender and no arguments, unlike the others.
        ''' </summary>
        Public Event DisplayFirmwareLoader()
        Public Event DutMicrophoneLevelUpdated(ByVal sender As Object, ByVal e As AudioLevelUpdatedEventArgs)
        Public Event DutSpeakerLevelUpdated(ByVal sender As Object, ByVal e As AudioLevelUpdatedEventArgs)
        ''' <summary>
        ''' This event adds the export options as a third parameter after the usual sender and
        ''' arguments.
        ''' </summary>
        Public Event ExportResultsRequested(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs, ByVal exportOptions As MT8855.ExportOptions)
        Public Event FileLoadRequested(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs)
        Public Event FileSaveRequested(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs)
        Public Event FrequencyResponseMeasurementReferenceDataFileLoadRequested(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs)
        ''' <summary>
        ''' This save event and the speaker calibration one both take leftData as a third parameter
        ''' beside the file-access arguments.
        ''' </summary>
        Public Event FrequencyResponseMeasurementReferenceDataFileSaveRequested(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs, ByVal leftData As Boolean)
        Public Event SpeakerCalDataFileSaveRequested(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs, ByVal leftData As Boolean)
        Public Event LogControlRequested(ByVal sender As Object, ByVal e As LogControlArgs)
        Public Event MeasurementConfigurationUpdated(ByVal sender As Object, ByVal e As MeasurementConfigurationUpdatedEventArgs)
        Public Event MeasurementModeChangeRequested(ByVal sender As Object, ByVal e As MeasurementModeChangeRequestedEventArgs)
        Public Event PassThroughCalibrationRequested(ByVal sender As Object, ByVal e As EventArgs)
        ''' <summary>
        ''' InstrumentControl asks for a Yes/No confirmation first. After a Yes it presets and then
        ''' refreshes the status, whatever status the preset returns.
        ''' </summary>
        Public Event PresetInstrumentRequested(ByVal sender As Object, ByVal e As EventArgs)
        ''' <summary>
        ''' InstrumentControl rescans with startUp True and then reports how many sets it found,
        ''' counting a serial of "N/A" as none.
        ''' </summary>
        Public Event RescanInstrumentsRequested(ByVal sender As Object, ByVal e As EventArgs)
        Public Event SendAtCommandRequested(ByVal sender As Object, ByVal e As SendAtCommandRequestedEventArgs)
        ''' <summary>
        ''' This event departs from the sender-and-arguments pattern and passes the test case index
        ''' and the new loop count directly.
        ''' </summary>
        Public Event TestCaseLoopCounterUpdated(ByVal sender As Object, ByVal testCaseIndex As Integer, ByVal loopCount As Integer)
        Public Event TestPlanAddTestCaseRequested(ByVal sender As Object, ByVal e As EventArgs)
        Public Event TestPlanDuplicateTestCaseRequested(ByVal sender As Object, ByVal e As TestPlanDuplicateTestCaseRequestedEventArgs)
        Public Event TestPlanEditTestCaseRequested(ByVal sender As Object, ByVal e As TestPlanEditTestCaseRequestedEventArgs)
        Public Event TestPlanEditTestPlanRequested(ByVal sender As Object, ByVal e As TestPlanEditTestPlanRequestedEventArgs)
        Public Event TestPlanRemoveTestCaseRequested(ByVal sender As Object, ByVal e As TestPlanRemoveTestCaseRequestedEventArgs)
        Public Event TestSequenceExecutionStateChangeRequested(ByVal sender As Object, ByVal e As TestSequenceExecutionStateChangeRequestedEventArgs)
        Public Event TestSetConfigurationUpdated(ByVal sender As Object, ByVal e As TestSetConfigurationUpdatedEventArgs)
        Public Event TestSetLcdContrastUpdateRequested(ByVal sender As Object, ByVal e As TestSetLcdContrastUpdateRequestedEventArgs)
        Public Event TestSetMonitorLevelUpdated(ByVal sender As Object, ByVal e As AudioLevelUpdatedEventArgs)
        Public Event TestSetOutputLevelUpdated(ByVal sender As Object, ByVal e As AudioLevelUpdatedEventArgs)
        ''' <summary>
        ''' This event carries the raw window message. InstrumentControl passes it unchanged to its
        ''' USB handler, which raises the arrival and removal events.
        ''' </summary>
        Public Event USBDeviceChange(ByVal sender As Object, ByVal e As System.Windows.Forms.Message)
        ''' <summary>
        ''' The four PESQ calibration events take status ByRef and have no sender, so a handler
        ''' writes its StatusCode back into the raiser's variable. With several handlers, each sees
        ''' the value left by the one before and the last write stands. With no handler, status
        ''' keeps the value passed in.
        ''' </summary>
        Public Event StartAutomaticPesqCalibration(ByRef status As MT8855.StatusCode)
        Public Event StartManualPesqCalibration(ByVal calVoltage As Single, ByRef status As MT8855.StatusCode)
        Public Event SaveAutomaticPesqCalibration(ByVal filename As String, ByRef status As MT8855.StatusCode)
        Public Event SaveManualPesqCalibration(ByVal filename As String, ByRef status As MT8855.StatusCode)
        Public Event EnableOptionRequested(ByVal sender As Object, ByVal e As EnableOptionRequestedEventArgs)
        Public Event DisableOptionRequested(ByVal sender As Object, ByVal e As DisableOptionRequestedEventArgs)
        Public Event DisableAllOptionsRequested(ByVal sender As Object, ByVal e As DisableAllOptionsRequestedEventArgs)
        Public Event CurrentEnabledOptionsRequested(ByVal sender As Object, ByVal e As CurrentEnabledOptionsRequestedEventArgs)
#End Region

#Region "Event raising methods"
        ''' <summary>
        ''' The raising methods are Protected, so only a derived interface can raise these events,
        ''' and each passes Me as the sender. RaiseEvent with no handler attached does nothing. This
        ''' method's name ends in Updated, although its event is ActiveTestSetChanged.
        ''' </summary>
        Protected Sub OnActiveTestSetChangedUpdated(ByVal e As ActiveTestSetChangedEventArgs)
            RaiseEvent ActiveTestSetChanged(Me, e)
        End Sub

        Protected Sub OnBluetoothConfigurationUpdated(ByVal e As BluetoothConfigurationUpdatedEventArgs)
            RaiseEvent BluetoothConfigurationUpdated(Me, e)
        End Sub

        Protected Sub OnBluetoothConnectionEnableUpdated(ByVal e As BluetoothConnectionEnableUpdatedEventArgs)
            RaiseEvent BluetoothConnectionEnableUpdated(Me, e)
        End Sub

        Protected Sub OnSystemModeUpdated(ByVal e As SystemModeUpdatedEventArgs)
            RaiseEvent SystemModeUpdated(Me, e)
        End Sub

        Protected Sub OnBluetoothConnectionRequested(ByVal e As BluetoothConnectionRequestedEventArgs)
            RaiseEvent BluetoothConnectionRequested(Me, e)
        End Sub

        Protected Sub OnBluetoothConnectionHistoryRequested(ByVal e As EventArgs)
            RaiseEvent BluetoothConnectionHistoryRequested(Me, e)
        End Sub

        Protected Sub OnBluetoothDisconnectionRequested(ByVal e As EventArgs)
            RaiseEvent BluetoothDisconnectionRequested(Me, e)
        End Sub

        Protected Sub OnBluetoothInquiryRequested(ByVal e As EventArgs)
            RaiseEvent BluetoothInquiryRequested(Me, e)
        End Sub

        Protected Sub OnBluetoothInquiryCancelRequested(ByVal e As EventArgs)
            RaiseEvent BluetoothInquiryCancelRequested(Me, e)
        End Sub

        Protected Sub OnBluetoothPairRequested(ByVal e As EventArgs)
            RaiseEvent BluetoothPairRequested(Me, e)
        End Sub

        Protected Sub OnBluetoothUnPairRequested(ByVal e As EventArgs)
            RaiseEvent BluetoothUnPairRequested(Me, e)
        End Sub

        Protected Sub OnBluetoothProfileConfigurationUpdated(ByVal e As BluetoothProfileConfigurationUpdatedEventArgs)
            RaiseEvent BluetoothProfileConfigurationUpdated(Me, e)
        End Sub

        Protected Sub OnCalibrationDataRequested(ByVal e As CalibrationEventArgs)
            RaiseEvent CalibrationDataRequested(Me, e)
        End Sub

        Protected Sub OnCalibrationDataUpdated(ByVal e As CalibrationEventArgs)
            RaiseEvent CalibrationDataUpdated(Me, e)
        End Sub

        Protected Sub OnCheckForTestSets(ByVal e As EventArgs)
            ' Raising this leads InstrumentControl into its start-up scan, which can show dialogs
            ' before it returns.
            RaiseEvent CheckForTestSets(Me, e)
        End Sub

        Protected Sub OnCloseRequested(ByVal e As System.Windows.Forms.FormClosingEventArgs)
            RaiseEvent CloseRequested(Me, e)
        End Sub

        Protected Sub OnDatabaseDisplayReport(ByVal e As DatabaseDisplayReportEventArgs)
            RaiseEvent DatabaseDisplayReport(Me, e)
        End Sub

        Protected Sub OnDatabaseFileLoadRequested(ByVal e As FileAccessRequestedEventArgs)
            RaiseEvent DatabaseFileLoadRequested(Me, e)
        End Sub

        Protected Sub OnDatabaseFileNameRequested(ByVal e As FileAccessRequestedEventArgs)
            RaiseEvent DatabaseFileNameRequested(Me, e)
        End Sub

        Protected Sub OnDatabaseQueryUpdated(ByVal e As DatabaseQueryUpdatedEventArgs)
            RaiseEvent DatabaseQueryUpdated(Me, e)
        End Sub

        Protected Sub OnDatabaseStatusRequested(ByVal e As DatabaseStatusEventArgs)
            ' This raises the event under its own spelling, DatabaseStatusRequsted.
            RaiseEvent DatabaseStatusRequsted(Me, e)
        End Sub

        Protected Sub OnDisplayFirmwareLoader()
            ' This raises the event with no arguments, to match its declaration.
            RaiseEvent DisplayFirmwareLoader()
        End Sub

        Protected Sub OnDutMicrophoneLevelUpdated(ByVal e As AudioLevelUpdatedEventArgs)
            RaiseEvent DutMicrophoneLevelUpdated(Me, e)
        End Sub

        Protected Sub OnDutSpeakerLevelUpdated(ByVal e As AudioLevelUpdatedEventArgs)
            RaiseEvent DutSpeakerLevelUpdated(Me, e)
        End Sub

        Protected Sub OnExportResultsRequested(ByVal e As FileAccessRequestedEventArgs, ByVal exportOptions As MT8855.ExportOptions)
            ' The export options are passed on unchanged as the event's third argument.
            RaiseEvent ExportResultsRequested(Me, e, exportOptions)
        End Sub

        Protected Sub OnFileLoadRequested(ByVal e As FileAccessRequestedEventArgs)
            RaiseEvent FileLoadRequested(Me, e)
        End Sub

        Protected Sub OnFileSaveRequested(ByVal e As FileAccessRequestedEventArgs)
            RaiseEvent FileSaveRequested(Me, e)
        End Sub

        Protected Sub OnFrequencyResponseMeasurementReferenceDataFileLoadRequested(ByVal e As FileAccessRequestedEventArgs)
            RaiseEvent FrequencyResponseMeasurementReferenceDataFileLoadRequested(Me, e)
        End Sub

        Protected Sub OnFrequencyResponseMeasurementReferenceDataFileSaveRequested(ByVal e As FileAccessRequestedEventArgs, ByVal leftData As Boolean)
            RaiseEvent FrequencyResponseMeasurementReferenceDataFileSaveRequested(Me, e, leftData)
        End Sub

        Protected Sub OnSpeakerCalDataFileSaveRequested(ByVal e As FileAccessRequestedEventArgs, ByVal leftData As Boolean)
            RaiseEvent SpeakerCalDataFileSaveRequested(Me, e, leftData)
        End Sub

        Protected Sub OnLogControlRequested(ByVal e As LogControlArgs)
            RaiseEvent LogControlRequested(Me, e)
        End Sub

        Protected Sub OnMeasurementConfigurationUpdated(ByVal e As MeasurementConfigurationUpdatedEventArgs)
            RaiseEvent MeasurementConfigurationUpdated(Me, e)
        End Sub

        Protected Sub OnMeasurementModeChangeRequested(ByVal e As MeasurementModeChangeRequestedEventArgs)
            RaiseEvent MeasurementModeChangeRequested(Me, e)
        End Sub

        Protected Sub OnPassThroughCalibrationRequested()
            ' This method takes no argument and sends EventArgs.Empty, unlike the other raisers,
            ' which pass on the caller's arguments.
            RaiseEvent PassThroughCalibrationRequested(Me, EventArgs.Empty)
        End Sub

        Protected Sub OnPresetInstrumentRequested(ByVal e As EventArgs)
            RaiseEvent PresetInstrumentRequested(Me, e)
        End Sub

        Protected Sub OnRescanInstrumentsRequested(ByVal e As EventArgs)
            RaiseEvent RescanInstrumentsRequested(Me, e)
        End Sub

        Protected Sub OnSendAtCommandRequested(ByVal e As SendAtCommandRequestedEventArgs)
            RaiseEvent SendAtCommandRequested(Me, e)
        End Sub

        Protected Sub OnTestCaseLoopCounterUpdated(ByVal testCaseIndex As Integer, ByVal loopCount As Integer)
            RaiseEvent TestCaseLoopCounterUpdated(Me, testCaseIndex, loopCount)
        End Sub

        Protected Sub OnTestPlanAddTestCaseRequested(ByVal e As EventArgs)
            RaiseEvent TestPlanAddTestCaseRequested(Me, e)
        End Sub

        Protected Sub OnTestPlanDuplicateTestCaseRequested(ByVal e As TestPlanDuplicateTestCaseRequestedEventArgs)
            RaiseEvent TestPlanDuplicateTestCaseRequested(Me, e)
        End Sub

        Protected Sub OnTestPlanEditTestCaseRequested(ByVal e As TestPlanEditTestCaseRequestedEventArgs)
            RaiseEvent TestPlanEditTestCaseRequested(Me, e)
        End Sub

        Protected Sub OnTestPlanEditTestPlanRequested(ByVal e As TestPlanEditTestPlanRequestedEventArgs)
            RaiseEvent TestPlanEditTestPlanRequested(Me, e)
        End Sub

        Protected Sub OnTestPlanRemoveTestCaseRequested(ByVal e As TestPlanRemoveTestCaseRequestedEventArgs)
            RaiseEvent TestPlanRemoveTestCaseRequested(Me, e)
        End Sub

        Protected Sub OnTestSequenceExecutionStateChangeRequested(ByVal e As TestSequenceExecutionStateChangeRequestedEventArgs)
            RaiseEvent TestSequenceExecutionStateChangeRequested(Me, e)
        End Sub

        Protected Sub OnTestSetConfigurationUpdated(ByVal e As TestSetConfigurationUpdatedEventArgs)
            RaiseEvent TestSetConfigurationUpdated(Me, e)
        End Sub

        Protected Sub OnTestSetLcdContrastUpdateRequested(ByVal e As TestSetLcdContrastUpdateRequestedEventArgs)
            RaiseEvent TestSetLcdContrastUpdateRequested(Me, e)
        End Sub

        Protected Sub OnTestSetMonitorLevelUpdated(ByVal e As AudioLevelUpdatedEventArgs)
            RaiseEvent TestSetMonitorLevelUpdated(Me, e)
        End Sub

        Protected Sub OnTestSetOutputLevelUpdated(ByVal e As AudioLevelUpdatedEventArgs)
            RaiseEvent TestSetOutputLevelUpdated(Me, e)
        End Sub

        Protected Sub OnUSBDeviceChange(ByVal e As System.Windows.Forms.Message)
            RaiseEvent USBDeviceChange(Me, e)
        End Sub

        Protected Sub OnAutomaticPesqCalibrationStartRequested(ByRef status As MT8855.StatusCode)
            ' The caller's status variable is passed on ByRef, so after this returns it holds
            ' whatever the handlers wrote.
            RaiseEvent StartAutomaticPesqCalibration(status)
        End Sub

        Protected Sub OnManualPesqCalibrationStartRequested(ByVal calVoltage As Single, ByRef status As MT8855.StatusCode)
            ' calVoltage is passed along unchanged; only status comes back.
            RaiseEvent StartManualPesqCalibration(calVoltage, status)
        End Sub

        Protected Sub OnAutomaticPesqCalibrationSaveRequested(ByVal filename As String, ByRef status As MT8855.StatusCode)
            RaiseEvent SaveAutomaticPesqCalibration(filename, status)
        End Sub

        Protected Sub OnManualPesqCalibrationSaveRequested(ByVal filename As String, ByRef status As MT8855.StatusCode)
            RaiseEvent SaveManualPesqCalibration(filename, status)
        End Sub

        Protected Sub OnEnableOptionRequested(ByVal e As EnableOptionRequestedEventArgs)
            RaiseEvent EnableOptionRequested(Me, e)
        End Sub

        Protected Sub OnDisableOptionRequested(ByVal e As DisableOptionRequestedEventArgs)
            RaiseEvent DisableOptionRequested(Me, e)
        End Sub

        Protected Sub OnDisableAllOptionsRequested(ByVal e As DisableAllOptionsRequestedEventArgs)
            RaiseEvent DisableAllOptionsRequested(Me, e)
        End Sub

        Protected Sub OnCurrentEnabledOptionsRequested(ByVal e As CurrentEnabledOptionsRequestedEventArgs)
            RaiseEvent CurrentEnabledOptionsRequested(Me, e)
        End Sub
#End Region

#Region "Members each user interface provides"
        ''' <summary>
        ''' Each member below must be supplied by a derived class. The application calls these
        ''' members to push its state to the windows.
        ''' </summary>
        Public MustOverride ReadOnly Property GetMainForm() As System.Windows.Forms.Form
        ''' <summary>
        ''' A Structure is returned as a copy, but its result arrays are still shared with the
        ''' source.
        ''' </summary>
        Public MustOverride ReadOnly Property GetFrequencyResponseResults() As FrequencyResponseMeasurementResult
        Public MustOverride Sub ClearMeasurementResults()
        ''' <summary>
        ''' InstrumentControl calls this at the start of each CheckForTestSets, including rescans
        ''' and USB changes, so it runs even when no splash screen is open.
        ''' </summary>
        Public MustOverride Sub CloseSplashScreen()
        ''' <summary>
        ''' InstrumentControl calls this when a test set is removed, after RemoveWaitMessage and
        ''' before the rescan.
        ''' </summary>
        Public MustOverride Sub CloseWindows()
        Public MustOverride Sub ClearAutoTestOutput()
        Public MustOverride Sub DebugLogFormUpdate(ByVal DebugLogStatus As DebugLogStatusStruct)
        Public MustOverride Sub DisplayAutoTestReport(ByVal xmlFilePath As String)
        ''' <summary>
        ''' The inquiry results arrive as a list of the same DutBluetoothInfo items used for the
        ''' connection history, together with the inquiry status.
        ''' </summary>
        Public MustOverride Sub DisplayBluetoothInquiryResults(ByVal bluetoothInquiryResults As List(Of DutBluetoothInfo), ByVal inquiryStatus As MT8855.BluetoothInquiryStatus)
        Public MustOverride Sub DisplayError(ByVal errorReference As String, ByVal errorDescription As String, ByVal errorCorrectiveAction As String)
        ''' <summary>
        ''' This returns the button pressed, which callers compare with DialogResult.Yes or No. The
        ''' calls in InstrumentControl pass an icon as a fourth argument, which this three-argument
        ''' signature does not take.
        ''' </summary>
        Public MustOverride Function DisplayMessage(ByVal title As String, ByVal message As String, ByVal buttons As System.Windows.Forms.MessageBoxButtons) As System.Windows.Forms.DialogResult
        ''' <summary>
        ''' ManualTestBTControlEvents calls this after PerformInquiry has returned and the status
        ''' has been refreshed.
        ''' </summary>
        Public MustOverride Sub ShowBluetoothInquiryResultsForm()
        ''' <summary>
        ''' This receives the model and serial read back from the container after a switch. They can
        ''' differ from the ones requested if the switch failed.
        ''' </summary>
        Public MustOverride Sub UpdateActiveTestSet(ByVal testSet As MT8855.ModelSerial)
        ''' <summary>
        ''' InstrumentControl calls this after each successful scan, passing the active set's
        ''' ModelSerialName and the container's TestSetNames.
        ''' </summary>
        Public MustOverride Sub UpdateActiveTestSetList(ByVal testSetId As MT8855.ModelSerial, ByVal testsets As List(Of MT8855.ModelSerial))
        Public MustOverride Sub UpdateActiveTestSetVersionInfo(ByVal versionInfo As TestSetVersionInfo)
        Public MustOverride Sub UpdateAutoTestOutput(ByVal output As String)
        ''' <summary>
        ''' ManualTestBTControlEvents calls this after a connect, with the configuration read back
        ''' from the instrument.
        ''' </summary>
        Public MustOverride Sub UpdateBluetoothConfiguration(ByVal bluetoothConfiguration As BluetoothConfiguration)
        Public MustOverride Sub UpdateBluetoothConnectionHistory(ByVal bluetoothConnectionHistory As List(Of DutBluetoothInfo))
        Public MustOverride Sub UpdateBluetoothConnectionState(ByVal bluetoothConnectionState As MT8855.BluetoothConnectionState)
        Public MustOverride Sub UpdateBluetoothProfileConfiguration(ByVal bluetoothProfileConfiguration As BluetoothProfileConfiguration)
        Public MustOverride Sub UpdateBluetoothProfileSummary()
        Public MustOverride Sub UpdateCalibrationData(ByVal calibrationMode As MT8855.CalibrationMode, ByVal filePath As String, ByVal calibrationData As CalibrationData)
        Public MustOverride Sub UpdateDatabasePath(ByVal filePath As String)
        Public MustOverride Sub UpdateDatabaseQueryResults(ByVal DatabaseQueryResults As BindingList(Of DatabaseReportHeader))
        Public MustOverride Sub UpdateDutBluetoothInfo(ByVal dutBluetoothInfo As DutBluetoothInfo)
        Public MustOverride Sub UpdateFftMeasurementResults(ByVal fftMeasurementResult As FftMeasurementResult)
        Public MustOverride Sub UpdateFilePaths(ByVal settingsFilePath As String, ByVal testPlanFilePath As String)
        ''' <summary>
        ''' This takes the same structure as UpdateFrequencyResponseMeasurementResults, here holding
        ''' the reference trace.
        ''' </summary>
        Public MustOverride Sub UpdateFrequencyResponseMeasurementReference(ByVal frequencyResponseMeasurementReference As FrequencyResponseMeasurementResult)
        Public MustOverride Sub UpdateFrequencyResponseMeasurementResults(ByVal frequencyResponseMeasurementResult As FrequencyResponseMeasurementResult)
        Public MustOverride Sub UpdateLevelMeasurementResult(ByVal levelMeasurementResult As LevelMeasurementResult)
        Public MustOverride Sub UpdateMeasurementConfiguration(ByVal measurementConfiguration As MeasurementConfiguration, ByVal validateOnly As Boolean)
        ''' <summary>
        ''' UIDisabled is Optional and is False when left out.
        ''' </summary>
        Public MustOverride Sub UpdateMeasurementControlForm(ByVal measurementMode As MeasurementMode, ByVal executionState As MT8855.TestSequenceExecutionState, Optional ByVal UIDisabled As Boolean = False)
        Public MustOverride Sub UpdatePesqCalibrationResult(ByVal automaticCal As Boolean, ByVal calStatus As MT8855.PesqCalibrationStatus, ByVal levelDifference As Single)
        Public MustOverride Sub UpdatePesqMeasurementResult(ByVal pesqMeasurementResult As PesqMeasurementResult)
        Public MustOverride Sub UpdateSinadMeasurementResult(ByVal sinadMeasurementResult As SinadMeasurementResult)
        ''' <summary>
        ''' Because the enum values are shared, an implementation receives Idle and Ready as the
        ''' same state, and Connected and BluetoothEnabled as the same state.
        ''' </summary>
        Public MustOverride Sub UpdateStatus(ByVal testSetState As TestSetState, ByVal audioState As AudioPathState, ByVal testSetProfileRole As MT8855ProfileRole, ByVal phantomPowerStatus As MT8855.PhantomPowerStatus)
        Public MustOverride Sub UpdateStereoPhaseMeasurementResult(ByVal stereoPhaseMeasurementResult As StereoPhaseMeasurementResult)
        Public MustOverride Sub UpdateStereoSeparationMeasurementResult(ByVal stereoSeparationMeasurementResult As StereoSeparationMeasurementResult)
        Public MustOverride Sub UpdateTestPlanConfiguration(ByVal testPlanConfiguration As TestPlanConfiguration)
        Public MustOverride Sub UpdateTestSetAttachment(ByVal testSetIsAttached As Boolean)
        Public MustOverride Sub UpdateTestSetConfiguration(ByVal testSetConfiguration As TestSetConfiguration)
        Public MustOverride Sub UpdateThdMeasurementResult(ByVal thdMeasurementResult As ThdMeasurementResult)
        Public MustOverride Sub UpdateThdPlusNMeasurementResult(ByVal thdPlusNMeasurementResult As ThdPlusNMeasurementResult)
        Public MustOverride Sub UpdateThdPlusNvsFrequencyMeasurementResults(ByVal thdPlusNvsFrequencyMeasurementResult As ThdPlusNvsFrequencyMeasurementResult)
        Public MustOverride Sub UpdateThdPlusNvsLevelMeasurementResults(ByVal thdPlusNvsLevelMeasurementResult As ThdPlusNvsLevelMeasurementResult)
#End Region

    End Class

End Namespace
