' Converts Bluetooth device-under-test details, test set settings and measurement settings between
' the user-interface types and the MT8855 test-set types, all as shared functions of the partial
' Convert class. Each function fills a ByRef output and returns a ConversionStatus, so the caller
' reads the converted data only through that parameter. From UI to MT8855, numeric text is parsed
' with System.Convert.ToSingle or CType to Byte, and an entry that cannot be converted is replaced
' by the type's MaxValue instead of raising an error. From MT8855 to UI, numbers are formatted
' back into fixed-decimal text, so a round trip can shorten values. The measurement converter
' passes one shared invalidList to a series of per-measurement converters and folds their results
' into one status.
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase
Imports Rendalor.SELNOVAN.MT8855x.TestSet

Partial Public Class Convert

#Region "Public Functions - Conversion of Types: advanced"

    '--------------------------------------------------------------------------------
    '   convert from MT8855 to UI
    '       To UI (no availability checks made)
    '--------------------------------------------------------------------------------

    Public Shared Function Mt8855ToUiDutBluetoothInfoList(ByVal mt8855DutBluetoothInfoList As List(Of TestSet.MT8855.DutBluetoothInfo), ByRef uiDutBluetoothInfoList As List(Of UserInterfaceBase.DutBluetoothInfo)) As ConversionStatus
        ' The output list is always replaced by a new, empty list first, so a Nothing input yields
        ' an empty list rather than Nothing, and any list the caller passed in is discarded rather
        ' than appended to.
        uiDutBluetoothInfoList = New List(Of UserInterfaceBase.DutBluetoothInfo)
        Dim uiDutBluetoothInfo As UserInterfaceBase.DutBluetoothInfo
        ' Entries are copied without the IsValid check that Mt8855ToUiDutBluetoothInfo applies, so
        ' an invalid entry still appears in the UI list with whatever address and name it holds.
        If Not IsNothing(mt8855DutBluetoothInfoList) Then
            For Each mt8855DutBluetoothInfo As TestSet.MT8855.DutBluetoothInfo In mt8855DutBluetoothInfoList
                ' A fresh object is made for each entry; if the UI type is a class, reusing one
                ' instance would leave every list element pointing at the last values copied.
                uiDutBluetoothInfo = New UserInterfaceBase.DutBluetoothInfo
                ' The address becomes text through its own ToString, so the UI holds whatever
                ' textual form that type produces; the friendly name is copied unchanged.
                uiDutBluetoothInfo.address = mt8855DutBluetoothInfo.address.ToString
                uiDutBluetoothInfo.friendlyName = mt8855DutBluetoothInfo.friendlyName
                uiDutBluetoothInfoList.Add(uiDutBluetoothInfo)
            Next
        End If
        Return ConversionStatus.Success
    End Function

    Public Shared Function Mt8855ToUiDutBluetoothInfo(ByVal mt8855DutBluetoothInfo As TestSet.MT8855.DutBluetoothInfo, ByRef uiDutBluetoothInfo As UserInterfaceBase.DutBluetoothInfo) As ConversionStatus
        ' The output is replaced by a new instance before any field is set, so nothing from a
        ' caller-supplied object survives.
        uiDutBluetoothInfo = New UserInterfaceBase.DutBluetoothInfo
        ' When IsValid is false both fields are set to Nothing, giving the UI a blank entry; the
        ' status is Success either way, so callers can tell the two cases apart only by checking
        ' the fields for Nothing.
        If mt8855DutBluetoothInfo.IsValid Then
            uiDutBluetoothInfo.address = mt8855DutBluetoothInfo.address.ToString
            uiDutBluetoothInfo.friendlyName = mt8855DutBluetoothInfo.friendlyName
        Else
            uiDutBluetoothInfo.address = Nothing
            uiDutBluetoothInfo.friendlyName = Nothing
        End If
        Return ConversionStatus.Success
    End Function

    '--------------------------------------------------------------------------------
    '   convert from UI to MT8855
    '       From UI (Checks if a setting is undefined and uses the current setting if it is)
    '--------------------------------------------------------------------------------

    Public Shared Function UiToMt8855TestSetConfiguration(ByVal uiTestSetConfiguration As UserInterfaceBase.TestSetConfiguration, ByRef mt8855TestSetConfiguration As TestSet.MT8855.TestSetConfiguration, ByRef invalidList As List(Of TestSet.MT8855.InvalidSettingInfo)) As ConversionStatus
        Dim ex As Exception
        ' status starts as Success and every catch branch also assigns Success, so the function
        ' returns Success even when some fields fell back to MaxValue; the sentinel left in the
        ' field is the only sign that an entry was rejected.
        Dim status As ConversionStatus = ConversionStatus.Success

        ' Input source, phantom power and output mode are copied by direct assignment with no
        ' parse step, so they never fall back to a sentinel.
        mt8855TestSetConfiguration.inputSource = uiTestSetConfiguration.inputSource
        mt8855TestSetConfiguration.phantomPowerOn = uiTestSetConfiguration.phantomPowerOn
        mt8855TestSetConfiguration.outputMode = uiTestSetConfiguration.outputMode
        Try
            ' Convert.ToSingle parses with the current culture, so "1,5" and "1.5" are read
            ' according to the machine's settings; empty text, non-numeric text or a value beyond
            ' the Single range throws and lands in the catch, while a field that is Nothing
            ' converts to 0 without throwing.
            mt8855TestSetConfiguration.speakerVolume = System.Convert.ToSingle(uiTestSetConfiguration.speakerVolume)
        Catch ex
            'The UI field is empty or a has a non-numbers. Do not set
            mt8855TestSetConfiguration.speakerVolume = Single.MaxValue
            status = ConversionStatus.Success
        End Try
        Try
            mt8855TestSetConfiguration.lineOutputLevel = System.Convert.ToSingle(uiTestSetConfiguration.lineOutputLevel)
        Catch ex
            'The UI field is empty or a has a non-numbers. Do not set
            mt8855TestSetConfiguration.lineOutputLevel = Single.MaxValue
            status = ConversionStatus.Success
        End Try
        Try
            mt8855TestSetConfiguration.bluetoothDigitalOutputPeakLevel = System.Convert.ToSingle(uiTestSetConfiguration.bluetoothDigitalOutputPeakLevel)
        Catch ex
            'The UI field is empty or a has a non-numbers. Do not set
            mt8855TestSetConfiguration.bluetoothDigitalOutputPeakLevel = Single.MaxValue
            status = ConversionStatus.Success
        End Try
        ' Input-range types and manual ranges are copied without parsing, so they reach the MT8855
        ' configuration with no validity check in this function.
        mt8855TestSetConfiguration.microphoneInputRangeType = uiTestSetConfiguration.microphoneInputRange
        mt8855TestSetConfiguration.microphoneManualInputRange = uiTestSetConfiguration.microphoneManualInputRange
        mt8855TestSetConfiguration.lineInInputRangeType = uiTestSetConfiguration.lineInInputRange
        mt8855TestSetConfiguration.lineInManualInputRange = uiTestSetConfiguration.lineInManualInputRange
        Try
            mt8855TestSetConfiguration.digitalFullScaleLineInputLevel = System.Convert.ToSingle(uiTestSetConfiguration.digitalFSLineInputLevel)
        Catch ex
            'The UI field is empty or a has a non-numbers. Do not set
            mt8855TestSetConfiguration.digitalFullScaleLineInputLevel = Single.MaxValue
            status = ConversionStatus.Success
        End Try
        mt8855TestSetConfiguration.analogueAudioType = uiTestSetConfiguration.analogueAudioType
        mt8855TestSetConfiguration.monitorSource = uiTestSetConfiguration.monitorSource
        Try
            ' CType from text to Byte rounds a fraction to a whole number, so "12.7" gives 13;
            ' "300" overflows and "x" cannot be cast, and both end in the catch, which stores 255.
            ' Because 255 is also a legal byte, a stored 255 cannot show whether the user entered
            ' 255 or the entry was rejected.
            mt8855TestSetConfiguration.monitorAnalogueInputLevel = CType(uiTestSetConfiguration.monitorAnalogueInputLevel, Byte)
        Catch ex
            'The UI field is empty or a has a non-numbers. Do not set
            mt8855TestSetConfiguration.monitorAnalogueInputLevel = Byte.MaxValue
            status = ConversionStatus.Success
        End Try
        Try
            mt8855TestSetConfiguration.monitorAnalogueOutputLevel = CType(uiTestSetConfiguration.monitorAnalogueOutputLevel, Byte)
        Catch ex
            'The UI field is empty or a has a non-numbers. Do not set
            mt8855TestSetConfiguration.monitorAnalogueOutputLevel = Byte.MaxValue
            status = ConversionStatus.Success
        End Try
        Try
            mt8855TestSetConfiguration.monitorRxBluetoothLevel = CType(uiTestSetConfiguration.monitorRxBluetoothLevel, Byte)
        Catch ex
            'The UI field is empty or a has a non-numbers. Do not set
            mt8855TestSetConfiguration.monitorRxBluetoothLevel = Byte.MaxValue
            status = ConversionStatus.Success
        End Try
        Try
            mt8855TestSetConfiguration.monitorTxBluetoothLevel = CType(uiTestSetConfiguration.monitorTxBluetoothLevel, Byte)
        Catch ex
            'The UI field is empty or a has a non-numbers. Do not set
            mt8855TestSetConfiguration.monitorTxBluetoothLevel = Byte.MaxValue
            status = ConversionStatus.Success
        End Try
        Try
            ' The LCD contrast goes through the same Byte conversion and 255 fallback as the
            ' monitor levels; UiToMt8855TestSetLcdContrast applies the same rule to a single
            ' Integer value.
            mt8855TestSetConfiguration.lcdContrast = CType(uiTestSetConfiguration.lcdContrast, Byte)
        Catch ex
            'The UI field is empty or a has a non-numbers. Do not set
            mt8855TestSetConfiguration.lcdContrast = Byte.MaxValue
            status = ConversionStatus.Success
        End Try
        ' Correction flags and calibration file paths are copied by assignment only; nothing here
        ' checks that a path exists or is non-empty.
        mt8855TestSetConfiguration.speakerCorrectionEnabled = uiTestSetConfiguration.speakerCorrectionEnabled
        mt8855TestSetConfiguration.speakerCalibrationFilePath = uiTestSetConfiguration.speakerCalibrationFilePath
        mt8855TestSetConfiguration.microphoneCorrectionEnabled = uiTestSetConfiguration.microphoneCorrectionEnabled
        mt8855TestSetConfiguration.microphoneCalibrationFilePath = uiTestSetConfiguration.microphoneCalibrationFilePath

        Return status
    End Function

    ''' <summary>
    ''' Narrows an Integer contrast to Byte; with VB's default overflow checking, values below 0 or
    ''' above 255 throw and become 255, so -1 and 300 both end up as 255 while 128 passes through
    ''' unchanged and the status stays Success.
    ''' </summary>
    Public Shared Function UiToMt8855TestSetLcdContrast(ByVal uiTestSetContrast As Integer, ByRef mt8855TestSetContrast As Byte, ByRef invalidList As List(Of TestSet.MT8855.InvalidSettingInfo)) As ConversionStatus
        Dim ex As Exception
        Dim status As ConversionStatus = ConversionStatus.Success

        Try
            mt8855TestSetContrast = CType(uiTestSetContrast, Byte)
        Catch ex
            'The UI field is empty or a has a non-numbers. Do not set
            mt8855TestSetContrast = Byte.MaxValue
            status = ConversionStatus.Success
        End Try
        Return status
    End Function

    Public Shared Function UiToMt8855TestSetMonitorLevel(ByVal uiTestSetMonitorLevel As String, ByRef mt8855TestSetMonitorLevel As Byte, ByRef invalidList As List(Of TestSet.MT8855.InvalidSettingInfo)) As ConversionStatus
        Dim ex As Exception
        Dim status As ConversionStatus = ConversionStatus.Success

        Try
            ' Same Byte rule as the monitor fields of the full configuration: "64" gives 64, while
            ' "256" or text that is not a number gives 255.
            mt8855TestSetMonitorLevel = CType(uiTestSetMonitorLevel, Byte)
        Catch ex
            'The UI field is empty or a has a non-numbers. Do not set
            mt8855TestSetMonitorLevel = Byte.MaxValue
            status = ConversionStatus.Success
        End Try
        Return status
    End Function

    Public Shared Function UiToMt8855TestSetOutputLevel(ByVal uiTestSetOutputLevel As String, ByRef mt8855TestSetOutputLevel As Single, ByRef invalidList As List(Of TestSet.MT8855.InvalidSettingInfo)) As ConversionStatus
        Dim ex As Exception
        Dim status As ConversionStatus = ConversionStatus.Success

        Try
            ' Parses one output level the same way as the Single fields of the full configuration:
            ' "0.25" gives 0.25 on a machine using a decimal point, and unparseable text gives
            ' Single.MaxValue while the status stays Success.
            mt8855TestSetOutputLevel = System.Convert.ToSingle(uiTestSetOutputLevel)
        Catch ex
            'The UI field is empty or a has a non-numbers. Do not set
            mt8855TestSetOutputLevel = Single.MaxValue
            status = ConversionStatus.Success
        End Try
        Return status
    End Function

    '--------------------------------------------------------------------------------
    '   convert from MT8855 to UI
    '       To UI
    '--------------------------------------------------------------------------------

    Public Shared Function Mt8855ToUiTestSetConfiguration(ByVal mt8855TestSetConfiguration As TestSet.MT8855.TestSetConfiguration, ByRef uiTestSetConfiguration As UserInterfaceBase.TestSetConfiguration) As ConversionStatus
        uiTestSetConfiguration.inputSource = mt8855TestSetConfiguration.inputSource
        uiTestSetConfiguration.phantomPowerOn = mt8855TestSetConfiguration.phantomPowerOn
        uiTestSetConfiguration.outputMode = mt8855TestSetConfiguration.outputMode
        ' F2 rounds to two decimals, for example 3.456 becomes "3.46", so converting back to
        ' MT8855 gives 3.46, not the original value; a field holding the Single.MaxValue fallback
        ' reaches the UI as a very long digit string, not as an empty field.
        uiTestSetConfiguration.speakerVolume = String.Format("{0:F2}", mt8855TestSetConfiguration.speakerVolume)
        ' The line output level and the digital full-scale line input level keep three decimals,
        ' so 1.23456 is shown as "1.235".
        uiTestSetConfiguration.lineOutputLevel = String.Format("{0:F3}", mt8855TestSetConfiguration.lineOutputLevel)
        uiTestSetConfiguration.bluetoothDigitalOutputPeakLevel = String.Format("{0:F2}", mt8855TestSetConfiguration.bluetoothDigitalOutputPeakLevel)
        uiTestSetConfiguration.microphoneInputRange = mt8855TestSetConfiguration.microphoneInputRangeType
        uiTestSetConfiguration.microphoneManualInputRange = mt8855TestSetConfiguration.microphoneManualInputRange
        uiTestSetConfiguration.lineInInputRange = mt8855TestSetConfiguration.lineInInputRangeType
        uiTestSetConfiguration.lineInManualInputRange = mt8855TestSetConfiguration.lineInManualInputRange
        uiTestSetConfiguration.digitalFSLineInputLevel = String.Format("{0:F3}", mt8855TestSetConfiguration.digitalFullScaleLineInputLevel)
        uiTestSetConfiguration.analogueAudioType = mt8855TestSetConfiguration.analogueAudioType
        uiTestSetConfiguration.monitorSource = mt8855TestSetConfiguration.monitorSource
        ' Byte levels are shown as plain integer text with no padding, so 7 becomes "7" and the
        ' 255 fallback shows as "255".
        uiTestSetConfiguration.monitorAnalogueInputLevel = mt8855TestSetConfiguration.monitorAnalogueInputLevel.ToString
        uiTestSetConfiguration.monitorAnalogueOutputLevel = mt8855TestSetConfiguration.monitorAnalogueOutputLevel.ToString
        uiTestSetConfiguration.monitorRxBluetoothLevel = mt8855TestSetConfiguration.monitorRxBluetoothLevel.ToString
        uiTestSetConfiguration.monitorTxBluetoothLevel = mt8855TestSetConfiguration.monitorTxBluetoothLevel.ToString
        ' The contrast is assigned without ToString, unlike the monitor levels, so the UI field
        ' takes the byte value directly.
        uiTestSetConfiguration.lcdContrast = mt8855TestSetConfiguration.lcdContrast
        uiTestSetConfiguration.speakerCorrectionEnabled = mt8855TestSetConfiguration.speakerCorrectionEnabled
        uiTestSetConfiguration.speakerCalibrationFilePath = mt8855TestSetConfiguration.speakerCalibrationFilePath
        uiTestSetConfiguration.microphoneCorrectionEnabled = mt8855TestSetConfiguration.microphoneCorrectionEnabled
        uiTestSetConfiguration.microphoneCalibrationFilePath = mt8855TestSetConfiguration.microphoneCalibrationFilePath

        Return ConversionStatus.Success
    End Function

    '--------------------------------------------------------------------------------
    '   convert from UI to MT8855
    '       From UI (Checks if a setting is undefined and uses the current setting if it is)
    '--------------------------------------------------------------------------------
    Public Shared Function UiToMt8855MeasurementConfiguration(ByVal uiMeasurementConfiguration As UserInterfaceBase.MeasurementConfiguration, ByRef mt8855MeasurementConfiguration As TestSet.MT8855.MeasurementConfiguration, ByRef invalidList As List(Of TestSet.MT8855.InvalidSettingInfo)) As ConversionStatus
        ' The result is Failed when at least one sub-converter returns Failed and Success
        ' otherwise; a failure does not end the function, so every later section is still
        ' converted.
        Dim status As ConversionStatus = ConversionStatus.Success

        'Numeric Measurement Config (Change in 1.22 - see 80185) 
        If ConvertUiToMt8855NumericMeasurementConfiguration(uiMeasurementConfiguration.numericMeasurementConfiguration, mt8855MeasurementConfiguration.numericMeasurementConfiguration, invalidList) = ConversionStatus.Failed Then
            status = ConversionStatus.Failed
        End If
        'Level Enabled
        mt8855MeasurementConfiguration.levelMeasurementEnabled = uiMeasurementConfiguration.levelMeasurementEnabled
        'Level Config
        If ConvertUiToMt8855LevelMeasurementConfiguration(uiMeasurementConfiguration.levelMeasurementConfiguration, mt8855MeasurementConfiguration.levelMeasurementConfiguration, invalidList) = ConversionStatus.Failed Then
            status = ConversionStatus.Failed
        End If
        'Level Limits
        If ConvertUiToMt8855LevelMeasurementLimits(uiMeasurementConfiguration.levelMeasurementLimits, mt8855MeasurementConfiguration.levelMeasurementLimits, invalidList) = ConversionStatus.Failed Then
            status = ConversionStatus.Failed
        End If
        'THD Enabled 
        mt8855MeasurementConfiguration.thdMeasurementEnabled = uiMeasurementConfiguration.thdMeasurementEnabled
        'THD Config
        If ConvertUiToMt8855ThdMeasurementConfiguration(uiMeasurementConfiguration.thdMeasurementConfiguration, mt8855MeasurementConfiguration.thdMeasurementConfiguration, invalidList) = ConversionStatus.Failed Then
            status = ConversionStatus.Failed
        End If
        'THD Limits
        If ConvertUiToMt8855ThdMeasurementLimits(uiMeasurementConfiguration.thdMeasurementLimits, mt8855MeasurementConfiguration.thdMeasurementLimits, invalidList) = ConversionStatus.Failed Then
            status = ConversionStatus.Failed
        End If
        'THD+N Enabled 
        mt8855MeasurementConfiguration.thdPlusNMeasurementEnabled = uiMeasurementConfiguration.thdPlusNMeasurementEnabled
        'THD+N Config
        If ConvertUiToMt8855ThdPlusNMeasurementConfiguration(uiMeasurementConfiguration.thdPlusNMeasurementConfiguration, mt8855MeasurementConfiguration.thdPlusNMeasurementConfiguration, invalidList) = ConversionStatus.Failed Then
            status = ConversionStatus.Failed
        End If
        'THD+N Limits
        If ConvertUiToMt8855ThdPlusNMeasurementLimits(uiMeasurementConfiguration.thdPlusNMeasurementLimits, mt8855MeasurementConfiguration.thdPlusNMeasurementLimits, invalidList) = ConversionStatus.Failed Then
            status = ConversionStatus.Failed
        End If
        'SINAD Enabled 
        mt8855MeasurementConfiguration.sinadMeasurementEnabled = uiMeasurementConfiguration.sinadMeasurementEnabled
        'SINAD Config
        If ConvertUiToMt8855SinadMeasurementConfiguration(uiMeasurementConfiguration.sinadMeasurementConfiguration, mt8855MeasurementConfiguration.sinadMeasurementConfiguration, invalidList) = ConversionStatus.Failed Then
            status = ConversionStatus.Failed
        End If
        'SINAD Limits
        If ConvertUiToMt8855SinadMeasurementLimits(uiMeasurementConfiguration.sinadMeasurementLimits, mt8855MeasurementConfiguration.sinadMeasurementLimits, invalidList) = ConversionStatus.Failed Then
            status = ConversionStatus.Failed
        End If
        'Stereo Separation Enabled 
        mt8855MeasurementConfiguration.stereoSeparationMeasurementEnabled = uiMeasurementConfiguration.stereoSeparationMeasurementEnabled
        'Stereo Separation Config
        If ConvertUiToMt8855StereoSeparationMeasurementConfiguration(uiMeasurementConfiguration.stereoSeparationMeasurementConfiguration, mt8855MeasurementConfiguration.stereoSeparationMeasurementConfiguration, invalidList) = ConversionStatus.Failed Then
            status = ConversionStatus.Failed
        End If
        'Stereo Separation Limits
        If ConvertUiToMt8855StereoSeparationMeasurementLimits(uiMeasurementConfiguration.stereoSeparationMeasurementLimits, mt8855MeasurementConfiguration.stereoSeparationMeasurementLimits, invalidList) = ConversionStatus.Failed Then
            status = ConversionStatus.Failed
        End If
        'Stereo Phase Enabled 
        mt8855MeasurementConfiguration.stereoPhaseMeasurementEnabled = uiMeasurementConfiguration.stereoPhaseMeasurementEnabled
        'Stereo Phase Config
        If ConvertUiToMt8855StereoPhaseMeasurementConfiguration(uiMeasurementConfiguration.stereoPhaseMeasurementConfiguration, mt8855MeasurementConfiguration.stereoPhaseMeasurementConfiguration, invalidList) = ConversionStatus.Failed Then
            status = ConversionStatus.Failed
        End If
        'Stereo Phase Limits
        If ConvertUiToMt8855StereoPhaseMeasurementLimits(uiMeasurementConfiguration.stereoPhaseMeasurementLimits, mt8855MeasurementConfiguration.stereoPhaseMeasurementLimits, invalidList) = ConversionStatus.Failed Then
            status = ConversionStatus.Failed
        End If
        'PESQ Enabled 
        mt8855MeasurementConfiguration.pesqMeasurementEnabled = uiMeasurementConfiguration.pesqMeasurementEnabled
        'PESQ Config
        If ConvertUiToMt8855PesqMeasurementConfiguration(uiMeasurementConfiguration.pesqMeasurementConfiguration, mt8855MeasurementConfiguration.pesqMeasurementConfiguration, invalidList) = ConversionStatus.Failed Then
            status = ConversionStatus.Failed
        End If
        'PESQ Limits 
        If ConvertUiToMt8855PesqMeasurementLimits(uiMeasurementConfiguration.pesqMeasurementLimits, mt8855MeasurementConfiguration.pesqMeasurementLimits, invalidList) = ConversionStatus.Failed Then
            status = ConversionStatus.Failed
        End If
        'FR Enabled 
        mt8855MeasurementConfiguration.frequencyResponseMeasurementEnabled = uiMeasurementConfiguration.frequencyResponseMeasurementEnabled
        'FR Config
        If ConvertUiToMt8855FrequencyResponseMeasurementConfiguration(uiMeasurementConfiguration.frequencyResponseMeasurementConfiguration, mt8855MeasurementConfiguration.frequencyResponseMeasurementConfiguration, invalidList) = ConversionStatus.Failed Then
            status = ConversionStatus.Failed
        End If
        'FR Limits 
        If ConvertUiToMt8855FrequencyResponseMeasurementLimits(uiMeasurementConfiguration.frequencyResponseMeasurementLimits, mt8855MeasurementConfiguration.frequencyResponseMeasurementLimits, invalidList) = ConversionStatus.Failed Then
            status = ConversionStatus.Failed
        End If
        'Fast FFT Enabled 
        mt8855MeasurementConfiguration.fftMeasurementEnabled = uiMeasurementConfiguration.fftMeasurementEnabled
        ' updateMode is copied before the FFT converter runs; if that converter also writes
        ' updateMode into the target, its value is the one that remains. FFT and the two THD+N vs
        ' frequency and vs level measurements have no limits conversion here.
        mt8855MeasurementConfiguration.fftMeasurementConfiguration.updateMode = uiMeasurementConfiguration.fftMeasurementConfiguration.updateMode
        'FFT Config
        If ConvertUiToMt8855FftMeasurementConfiguration(uiMeasurementConfiguration.fftMeasurementConfiguration, mt8855MeasurementConfiguration.fftMeasurementConfiguration, invalidList) = ConversionStatus.Failed Then
            status = ConversionStatus.Failed
        End If
        'THD+N vs Frequency v.3.20
        mt8855MeasurementConfiguration.thdPlusNvsFrequencyMeasurementEnabled = uiMeasurementConfiguration.thdPlusNvsFrequencyMeasurementEnabled
        ' Handled like the earlier sections: the flag is copied, then a Failed result from the
        ' configuration converter marks the overall status without stopping the function.
        If ConvertUiToMt8855ThdPlusNvsFrequencyMeasurementConfiguration(uiMeasurementConfiguration.thdPlusNvsFrequencyMeasurementConfiguration, mt8855MeasurementConfiguration.thdPlusNvsFrequencyMeasurementConfiguration, invalidList) = ConversionStatus.Failed Then
            status = ConversionStatus.Failed
        End If
        'THD+N vs Level v.3.20
        mt8855MeasurementConfiguration.thdPlusNvsLevelMeasurementEnabled = uiMeasurementConfiguration.thdPlusNvsLevelMeasurementEnabled
        If ConvertUiToMt8855ThdPlusNvsLevelMeasurementConfiguration(uiMeasurementConfiguration.thdPlusNvsLevelMeasurementConfiguration, mt8855MeasurementConfiguration.thdPlusNvsLevelMeasurementConfiguration, invalidList) = ConversionStatus.Failed Then
            status = ConversionStatus.Failed
        End If
        ' status only ever moves from Success to Failed, so reordering the sections would not
        ' change the value returned.
        Return status
    End Function

#End Region 'Public Functions - Conversion

End Class
