' Translates measurement settings between the MT8855 instrument structures and the
' UserInterfaceBase structures: frequency-response limits, FFT configuration, and ThdPlusNvs
' sweeps over frequency and over level. The UI-to-MT8855 methods parse text fields. For each field
' that will not convert, they append one InvalidSettingInfo to the caller's invalidList and mark
' the result Failed, yet they still convert every remaining field. The MT8855-to-UI methods turn
' numbers into text and choose units through the shared helpers
' ConvertMt8855ToUiMeasurementFrequency and ConvertMt8855ToUiMeasurementLevel, which hand back
' both a value string and its unit. The shown methods read no state besides their arguments and
' mkHztoHzScaleFactor, so their results depend only on the structures and list passed in.
Imports Rendalor.SELNOVAN.MT8855x.TestSet

Partial Public Class Convert

#Region "MeasurementLimit"
    ''' <summary>
    ''' Fills the UI limits for three upper and three lower segments from the instrument limits,
    ''' always in the same order: start frequency, stop frequency, units fix-up, then the two level
    ''' limits. No step changes conversionStatus, so the result is Success and invalidList is left
    ''' as passed.
    ''' </summary>
    Private Shared Function ConvertMt8855ToUiFrequencyResponseMeasurementLimits(ByVal mt8855FrequencyResponseMeasurementLimits As MT8855.FrequencyResponseMeasurementLimits, ByRef uiFrequencyResponseMeasurementLimits As UserInterfaceBase.FrequencyResponseMeasurementLimits, ByRef invalidList As List(Of MT8855.InvalidSettingInfo)) As ConversionStatus
        Dim conversionStatus As ConversionStatus = ConversionStatus.Success

        Dim startUnits As UserInterfaceBase.MeasurementFrequencyUnits
        ' startUnits and stopUnits are reused for every segment, so each segment must be
        ' finished before the next pair of calls.
        Dim stopUnits As UserInterfaceBase.MeasurementFrequencyUnits
        ' Each frequency helper call writes its chosen unit into the ByRef units variable and the
        ' formatted number into the UI string field. That is why a segment's start and stop units
        ' can be compared straight after the pair of calls.
        ConvertMt8855ToUiMeasurementFrequency(mt8855FrequencyResponseMeasurementLimits.UpperSegment1StartFrequency, startUnits, uiFrequencyResponseMeasurementLimits.upperSegment1StartFrequency)
        ConvertMt8855ToUiMeasurementFrequency(mt8855FrequencyResponseMeasurementLimits.UpperSegment1StopFrequency, stopUnits, uiFrequencyResponseMeasurementLimits.upperSegment1StopFrequency)
        ' A segment carries only one frequency-units field, so it takes the stop frequency's unit,
        ' and the start text may need to be brought into line with it.
        uiFrequencyResponseMeasurementLimits.upperSegment1FrequencyUnits = stopUnits
        ' Only a start that came out in Hertz paired with a stop that came out in KiloHertz is
        ' rewritten. Every other combination, including KiloHertz start with Hertz stop, keeps the
        ' start text as the helper produced it.
        If (startUnits = UserInterfaceBase.MeasurementFrequencyUnits.Hertz And stopUnits = UserInterfaceBase.MeasurementFrequencyUnits.KiloHertz) Then
            If startUnits = UserInterfaceBase.MeasurementFrequencyUnits.Hertz Then
                ' The start text is recomputed from the raw instrument value divided by
                ' mkHztoHzScaleFactor, replacing the Hertz-formatted string written a few lines
                ' above. The units field set from stopUnits then applies to both numbers.
                uiFrequencyResponseMeasurementLimits.upperSegment1StartFrequency = (mt8855FrequencyResponseMeasurementLimits.UpperSegment1StartFrequency / mkHztoHzScaleFactor).ToString
            End If
        End If
        ' Level limits are copied as plain ToString text with no scaling. The units field is then
        ' fixed to dB whatever the instrument value holds.
        uiFrequencyResponseMeasurementLimits.upperSegment1StartLimit = mt8855FrequencyResponseMeasurementLimits.UpperSegment1StartLimit.ToString
        uiFrequencyResponseMeasurementLimits.upperSegment1StopLimit = mt8855FrequencyResponseMeasurementLimits.UpperSegment1StopLimit.ToString
        uiFrequencyResponseMeasurementLimits.upperSegment1LimitUnits = UserInterfaceBase.MeasurementLevelUnits.dB
        ' The lower segment reuses startUnits and stopUnits. Its Hertz and KiloHertz check
        ' therefore sees only the units produced by these two calls.
        ConvertMt8855ToUiMeasurementFrequency(mt8855FrequencyResponseMeasurementLimits.LowerSegment1StartFrequency, startUnits, uiFrequencyResponseMeasurementLimits.lowerSegment1StartFrequency)
        ConvertMt8855ToUiMeasurementFrequency(mt8855FrequencyResponseMeasurementLimits.LowerSegment1StopFrequency, stopUnits, uiFrequencyResponseMeasurementLimits.lowerSegment1StopFrequency)
        uiFrequencyResponseMeasurementLimits.lowerSegment1FrequencyUnits = stopUnits
        If (startUnits = UserInterfaceBase.MeasurementFrequencyUnits.Hertz And stopUnits = UserInterfaceBase.MeasurementFrequencyUnits.KiloHertz) Then
            If startUnits = UserInterfaceBase.MeasurementFrequencyUnits.Hertz Then
                uiFrequencyResponseMeasurementLimits.lowerSegment1StartFrequency = (mt8855FrequencyResponseMeasurementLimits.LowerSegment1StartFrequency / mkHztoHzScaleFactor).ToString
            End If
        End If
        uiFrequencyResponseMeasurementLimits.lowerSegment1StartLimit = mt8855FrequencyResponseMeasurementLimits.LowerSegment1StartLimit.ToString
        uiFrequencyResponseMeasurementLimits.lowerSegment1StopLimit = mt8855FrequencyResponseMeasurementLimits.LowerSegment1StopLimit.ToString
        uiFrequencyResponseMeasurementLimits.lowerSegment1LimitUnits = UserInterfaceBase.MeasurementLevelUnits.dB


        ' Segment 2 repeats the segment 1 sequence exactly, first for upper and then for lower
        ' limits.
        ConvertMt8855ToUiMeasurementFrequency(mt8855FrequencyResponseMeasurementLimits.UpperSegment2StartFrequency, startUnits, uiFrequencyResponseMeasurementLimits.upperSegment2StartFrequency)
        ConvertMt8855ToUiMeasurementFrequency(mt8855FrequencyResponseMeasurementLimits.UpperSegment2StopFrequency, stopUnits, uiFrequencyResponseMeasurementLimits.upperSegment2StopFrequency)
        uiFrequencyResponseMeasurementLimits.upperSegment2FrequencyUnits = stopUnits
        If (startUnits = UserInterfaceBase.MeasurementFrequencyUnits.Hertz And stopUnits = UserInterfaceBase.MeasurementFrequencyUnits.KiloHertz) Then
            If startUnits = UserInterfaceBase.MeasurementFrequencyUnits.Hertz Then
                uiFrequencyResponseMeasurementLimits.upperSegment2StartFrequency = (mt8855FrequencyResponseMeasurementLimits.UpperSegment2StartFrequency / mkHztoHzScaleFactor).ToString
            End If
        End If
        uiFrequencyResponseMeasurementLimits.upperSegment2StartLimit = mt8855FrequencyResponseMeasurementLimits.UpperSegment2StartLimit.ToString
        uiFrequencyResponseMeasurementLimits.upperSegment2StopLimit = mt8855FrequencyResponseMeasurementLimits.UpperSegment2StopLimit.ToString
        uiFrequencyResponseMeasurementLimits.upperSegment2LimitUnits = UserInterfaceBase.MeasurementLevelUnits.dB
        ConvertMt8855ToUiMeasurementFrequency(mt8855FrequencyResponseMeasurementLimits.LowerSegment2StartFrequency, startUnits, uiFrequencyResponseMeasurementLimits.lowerSegment2StartFrequency)
        ConvertMt8855ToUiMeasurementFrequency(mt8855FrequencyResponseMeasurementLimits.LowerSegment2StopFrequency, stopUnits, uiFrequencyResponseMeasurementLimits.lowerSegment2StopFrequency)
        uiFrequencyResponseMeasurementLimits.lowerSegment2FrequencyUnits = stopUnits
        If (startUnits = UserInterfaceBase.MeasurementFrequencyUnits.Hertz And stopUnits = UserInterfaceBase.MeasurementFrequencyUnits.KiloHertz) Then
            If startUnits = UserInterfaceBase.MeasurementFrequencyUnits.Hertz Then
                uiFrequencyResponseMeasurementLimits.lowerSegment2StartFrequency = (mt8855FrequencyResponseMeasurementLimits.LowerSegment2StartFrequency / mkHztoHzScaleFactor).ToString
            End If
        End If
        uiFrequencyResponseMeasurementLimits.lowerSegment2StartLimit = mt8855FrequencyResponseMeasurementLimits.LowerSegment2StartLimit.ToString
        uiFrequencyResponseMeasurementLimits.lowerSegment2StopLimit = mt8855FrequencyResponseMeasurementLimits.LowerSegment2StopLimit.ToString
        uiFrequencyResponseMeasurementLimits.lowerSegment2LimitUnits = UserInterfaceBase.MeasurementLevelUnits.dB


        ' Segment 3 follows the same sequence. Any change to the units rule has to be made in all
        ' six blocks to keep the segments consistent.
        ConvertMt8855ToUiMeasurementFrequency(mt8855FrequencyResponseMeasurementLimits.UpperSegment3StartFrequency, startUnits, uiFrequencyResponseMeasurementLimits.upperSegment3StartFrequency)
        ConvertMt8855ToUiMeasurementFrequency(mt8855FrequencyResponseMeasurementLimits.UpperSegment3StopFrequency, stopUnits, uiFrequencyResponseMeasurementLimits.upperSegment3StopFrequency)
        uiFrequencyResponseMeasurementLimits.upperSegment3FrequencyUnits = stopUnits
        If (startUnits = UserInterfaceBase.MeasurementFrequencyUnits.Hertz And stopUnits = UserInterfaceBase.MeasurementFrequencyUnits.KiloHertz) Then
            If startUnits = UserInterfaceBase.MeasurementFrequencyUnits.Hertz Then
                uiFrequencyResponseMeasurementLimits.upperSegment3StartFrequency = (mt8855FrequencyResponseMeasurementLimits.UpperSegment3StartFrequency / mkHztoHzScaleFactor).ToString
            End If
        End If
        uiFrequencyResponseMeasurementLimits.upperSegment3StartLimit = mt8855FrequencyResponseMeasurementLimits.UpperSegment3StartLimit.ToString
        uiFrequencyResponseMeasurementLimits.upperSegment3StopLimit = mt8855FrequencyResponseMeasurementLimits.UpperSegment3StopLimit.ToString
        uiFrequencyResponseMeasurementLimits.upperSegment3LimitUnits = UserInterfaceBase.MeasurementLevelUnits.dB
        ConvertMt8855ToUiMeasurementFrequency(mt8855FrequencyResponseMeasurementLimits.LowerSegment3StartFrequency, startUnits, uiFrequencyResponseMeasurementLimits.lowerSegment3StartFrequency)
        ConvertMt8855ToUiMeasurementFrequency(mt8855FrequencyResponseMeasurementLimits.LowerSegment3StopFrequency, stopUnits, uiFrequencyResponseMeasurementLimits.lowerSegment3StopFrequency)
        uiFrequencyResponseMeasurementLimits.lowerSegment3FrequencyUnits = stopUnits
        If (startUnits = UserInterfaceBase.MeasurementFrequencyUnits.Hertz And stopUnits = UserInterfaceBase.MeasurementFrequencyUnits.KiloHertz) Then
            If startUnits = UserInterfaceBase.MeasurementFrequencyUnits.Hertz Then
                uiFrequencyResponseMeasurementLimits.lowerSegment3StartFrequency = (mt8855FrequencyResponseMeasurementLimits.LowerSegment3StartFrequency / mkHztoHzScaleFactor).ToString
            End If
        End If
        uiFrequencyResponseMeasurementLimits.lowerSegment3StartLimit = mt8855FrequencyResponseMeasurementLimits.LowerSegment3StartLimit.ToString
        uiFrequencyResponseMeasurementLimits.lowerSegment3StopLimit = mt8855FrequencyResponseMeasurementLimits.LowerSegment3StopLimit.ToString
        uiFrequencyResponseMeasurementLimits.lowerSegment3LimitUnits = UserInterfaceBase.MeasurementLevelUnits.dB

        ' Because no branch sets Failed, callers cannot detect a bad frequency or limit through
        ' this return value.
        Return conversionStatus
    End Function
#End Region

#Region "FftMeasurementConfiguration"

    ''' <summary>
    ''' Only updateMode is carried across. The value is assigned directly with no parsing, so this
    ''' conversion has no failure path and invalidList is not touched.
    ''' </summary>
    Private Shared Function ConvertUiToMt8855FftMeasurementConfiguration(ByVal uiFftMeasurementConfiguration As UserInterfaceBase.FftMeasurementConfiguration, ByRef mt8855FftMeasurementConfiguration As MT8855.FftMeasurementConfiguration, ByRef invalidList As List(Of MT8855.InvalidSettingInfo)) As ConversionStatus
        Dim conversionStatus As ConversionStatus = ConversionStatus.Success
        mt8855FftMeasurementConfiguration.updateMode = uiFftMeasurementConfiguration.updateMode

        Return conversionStatus
    End Function
    ''' <summary>
    ''' Mirror of the UI-to-MT8855 FFT conversion: updateMode is copied back unchanged and the
    ''' result is always Success.
    ''' </summary>
    Private Shared Function ConvertMt8855ToUiFftMeasurementConfiguration(ByVal mt8855FftMeasurementConfiguration As MT8855.FftMeasurementConfiguration, ByRef uiFftMeasurementConfiguration As UserInterfaceBase.FftMeasurementConfiguration, ByRef invalidList As List(Of MT8855.InvalidSettingInfo)) As ConversionStatus
        Dim conversionStatus As ConversionStatus = ConversionStatus.Success

        uiFftMeasurementConfiguration.updateMode = mt8855FftMeasurementConfiguration.updateMode
        Return conversionStatus
    End Function
#End Region

#Region "ThdPlusNvsFrequencyMeasurementConfiguration"
    ''' <summary>
    ''' Converts a ThdPlusNvs sweep over frequency into the instrument structure. Each field is
    ''' checked independently, so one call can add several entries to invalidList, one per bad
    ''' field, and the return is Failed if at least one was added.
    ''' </summary>
    Private Shared Function ConvertUiToMt8855ThdPlusNvsFrequencyMeasurementConfiguration(ByVal uiThdPlusNvsFrequencyMeasurementConfiguration As UserInterfaceBase.ThdPlusNvsFrequencyMeasurementConfiguration, ByRef mt8855ThdPlusNvsFrequencyMeasurementConfiguration As MT8855.ThdPlusNvsFrequencyMeasurementConfiguration, ByRef invalidList As List(Of MT8855.InvalidSettingInfo)) As ConversionStatus
        Dim conversionStatus As ConversionStatus = ConversionStatus.Success
        ' Receives the level unit resolved by ConvertUiToMt8855MeasurementLevel. Nothing later in
        ' this method reads it.
        Dim mt8855LevelResolution As MT8855.MeasurementLevelUnits

        ' A failed level conversion is recorded under SignalLevel with InvalidValue, and
        ' processing continues with the frequencies rather than returning early.
        If ConvertUiToMt8855MeasurementLevel(uiThdPlusNvsFrequencyMeasurementConfiguration.level, uiThdPlusNvsFrequencyMeasurementConfiguration.levelUnits, mt8855ThdPlusNvsFrequencyMeasurementConfiguration.level, mt8855LevelResolution) = ConversionStatus.Failed Then
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.SignalLevel, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            conversionStatus = ConversionStatus.Failed
        End If

        ' Start and stop frequencies are converted separately and reported under their own ids,
        ' FrequencyStart and FrequencyStop. If both are bad, two entries are added.
        If ConvertUiToMt8855MeasurementFrequency(uiThdPlusNvsFrequencyMeasurementConfiguration.startFrequency, uiThdPlusNvsFrequencyMeasurementConfiguration.startFrequencyUnits, mt8855ThdPlusNvsFrequencyMeasurementConfiguration.StartFrequency) = ConversionStatus.Failed Then
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.FrequencyStart, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            conversionStatus = ConversionStatus.Failed
        End If
        If ConvertUiToMt8855MeasurementFrequency(uiThdPlusNvsFrequencyMeasurementConfiguration.stopFrequency, uiThdPlusNvsFrequencyMeasurementConfiguration.stopFrequencyUnits, mt8855ThdPlusNvsFrequencyMeasurementConfiguration.StopFrequency) = ConversionStatus.Failed Then
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.FrequencyStop, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            conversionStatus = ConversionStatus.Failed
        End If
        Try
            ' CUShort accepts whole values from 0 to 65535. For example "20" becomes 20, while
            ' "70000" or non-numeric text throws and falls into the Catch.
            mt8855ThdPlusNvsFrequencyMeasurementConfiguration.NumberOfFrequencySteps = CUShort(uiThdPlusNvsFrequencyMeasurementConfiguration.numberOfFrequencySteps)
        Catch ex As Exception
            ' A steps count CUShort rejects is reported in invalidList and the conversion fails.
            mt8855ThdPlusNvsFrequencyMeasurementConfiguration.NumberOfFrequencySteps = &HFFFF
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.ThdPlusNvsFrequencyMeasurementConfigurationNumberOfFrequencySteps, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            conversionStatus = ConversionStatus.Failed
        End Try

        ' resultUnits and averagingEnabled are assigned directly, with no check and no invalidList
        ' entry.
        mt8855ThdPlusNvsFrequencyMeasurementConfiguration.resultUnits = uiThdPlusNvsFrequencyMeasurementConfiguration.resultUnits
        mt8855ThdPlusNvsFrequencyMeasurementConfiguration.averagingEnabled = uiThdPlusNvsFrequencyMeasurementConfiguration.averagingEnabled
        Try
            ' CByte limits the averaging count to 0 through 255. For example "16" converts, while
            ' "300" throws and the field is set to &HFF, which is 255.
            mt8855ThdPlusNvsFrequencyMeasurementConfiguration.averagingNumber = CByte(uiThdPlusNvsFrequencyMeasurementConfiguration.averagingNumber)
        Catch ex As Exception
            ' An averaging count CByte rejects is reported in invalidList and the conversion
            ' fails.
            mt8855ThdPlusNvsFrequencyMeasurementConfiguration.averagingNumber = &HFF
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.ThdPlusNvsFrequencyMeasurementConfigurationAveragingNumber, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            conversionStatus = ConversionStatus.Failed
        End Try

        ' stimulusIsBluetooth is copied as-is. The reverse conversion relies on this flag to
        ' decide whether the level is shown in dBm or dBV.
        mt8855ThdPlusNvsFrequencyMeasurementConfiguration.stimulusIsBluetooth = uiThdPlusNvsFrequencyMeasurementConfiguration.stimulusIsBluetooth

        Return conversionStatus
    End Function
    ''' <summary>
    ''' Builds the UI view of a frequency sweep. The instrument structure's level is not paired with
    ''' a unit here, so the unit is inferred from stimulusIsBluetooth.
    ''' </summary>
    Private Shared Function ConvertMt8855ToUiThdPlusNvsFrequencyMeasurementConfiguration(ByVal mt8855ThdPlusNvsFrequencyMeasurementConfiguration As MT8855.ThdPlusNvsFrequencyMeasurementConfiguration, ByRef uiThdPlusNvsFrequencyMeasurementConfiguration As UserInterfaceBase.ThdPlusNvsFrequencyMeasurementConfiguration, ByRef invalidList As List(Of MT8855.InvalidSettingInfo)) As ConversionStatus
        Dim conversionStatus As ConversionStatus = ConversionStatus.Success
        Dim mt8855Units As MT8855.MeasurementLevelUnits

        ' Bluetooth stimulus maps to Dbm, and any other stimulus maps to Dbv. As a result, a level
        ' entered in another UI unit comes back in one of these two.
        If (mt8855ThdPlusNvsFrequencyMeasurementConfiguration.stimulusIsBluetooth) Then
            mt8855Units = MT8855.MeasurementLevelUnits.Dbm
        Else
            mt8855Units = MT8855.MeasurementLevelUnits.Dbv
        End If

        ' The level helper fills both the UI level text and its unit. The frequency helpers,
        ' likewise, each set their own start or stop unit.
        ConvertMt8855ToUiMeasurementLevel(mt8855ThdPlusNvsFrequencyMeasurementConfiguration.level, mt8855Units, uiThdPlusNvsFrequencyMeasurementConfiguration.level, uiThdPlusNvsFrequencyMeasurementConfiguration.levelUnits)
        ConvertMt8855ToUiMeasurementFrequency(mt8855ThdPlusNvsFrequencyMeasurementConfiguration.StartFrequency, uiThdPlusNvsFrequencyMeasurementConfiguration.startFrequencyUnits, uiThdPlusNvsFrequencyMeasurementConfiguration.startFrequency)
        ConvertMt8855ToUiMeasurementFrequency(mt8855ThdPlusNvsFrequencyMeasurementConfiguration.StopFrequency, uiThdPlusNvsFrequencyMeasurementConfiguration.stopFrequencyUnits, uiThdPlusNvsFrequencyMeasurementConfiguration.stopFrequency)

        ' Numeric counts become plain decimal text. For example, a step count of 65535 is shown as
        ' "65535", the same value the reverse conversion writes when parsing fails.
        uiThdPlusNvsFrequencyMeasurementConfiguration.numberOfFrequencySteps = mt8855ThdPlusNvsFrequencyMeasurementConfiguration.NumberOfFrequencySteps.ToString

        uiThdPlusNvsFrequencyMeasurementConfiguration.resultUnits = mt8855ThdPlusNvsFrequencyMeasurementConfiguration.resultUnits


        uiThdPlusNvsFrequencyMeasurementConfiguration.averagingEnabled = mt8855ThdPlusNvsFrequencyMeasurementConfiguration.averagingEnabled
        ' averagingNumber is a byte on the instrument side, so the text is always between "0" and
        ' "255".
        uiThdPlusNvsFrequencyMeasurementConfiguration.averagingNumber = mt8855ThdPlusNvsFrequencyMeasurementConfiguration.averagingNumber.ToString

        uiThdPlusNvsFrequencyMeasurementConfiguration.stimulusIsBluetooth = mt8855ThdPlusNvsFrequencyMeasurementConfiguration.stimulusIsBluetooth

        Return conversionStatus
    End Function
#End Region

#Region "ThdPlusNvsLevelMeasurementConfiguration"
    ''' <summary>
    ''' Converts a ThdPlusNvs sweep over level at one fixed frequency. Frequency, start level, stop
    ''' level, step count and averaging count are each checked, and every one that fails adds its
    ''' own entry to invalidList.
    ''' </summary>
    Private Shared Function ConvertUiToMt8855ThdPlusNvsLevelMeasurementConfiguration(ByVal uiThdPlusNvsLevelMeasurementConfiguration As UserInterfaceBase.ThdPlusNvsLevelMeasurementConfiguration, ByRef mt8855ThdPlusNvsLevelMeasurementConfiguration As MT8855.ThdPlusNvsLevelMeasurementConfiguration, ByRef invalidList As List(Of MT8855.InvalidSettingInfo)) As ConversionStatus
        Dim conversionStatus As ConversionStatus = ConversionStatus.Success
        Dim mt8855LevelResolution As MT8855.MeasurementLevelUnits
        ' The single signal frequency is reported under FrequencySignal when it will not convert.
        If ConvertUiToMt8855MeasurementFrequency(uiThdPlusNvsLevelMeasurementConfiguration.frequency, uiThdPlusNvsLevelMeasurementConfiguration.frequencyUnits, mt8855ThdPlusNvsLevelMeasurementConfiguration.frequency) = ConversionStatus.Failed Then
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.FrequencySignal, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            conversionStatus = ConversionStatus.Failed
        End If

        If ConvertUiToMt8855MeasurementLevel(uiThdPlusNvsLevelMeasurementConfiguration.startLevel, uiThdPlusNvsLevelMeasurementConfiguration.startLevelUnits, mt8855ThdPlusNvsLevelMeasurementConfiguration.StartLevel, mt8855LevelResolution) = ConversionStatus.Failed Then
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.SignalLevelStart, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            conversionStatus = ConversionStatus.Failed
        End If
        ' The resolution variable is reset to Dbv between the two level calls. The stop-level call
        ' therefore receives Dbv rather than whatever the start-level call left in it.
        mt8855LevelResolution = MT8855.MeasurementLevelUnits.Dbv
        If ConvertUiToMt8855MeasurementLevel(uiThdPlusNvsLevelMeasurementConfiguration.stopLevel, uiThdPlusNvsLevelMeasurementConfiguration.stopLevelUnits, mt8855ThdPlusNvsLevelMeasurementConfiguration.StopLevel, mt8855LevelResolution) = ConversionStatus.Failed Then
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.SignalLevelStop, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            conversionStatus = ConversionStatus.Failed
        End If

        Try
            ' Same rule as the frequency sweep. CUShort takes 0 to 65535, and anything else sets
            ' 65535 and reports NumberOfLevelSteps.
            mt8855ThdPlusNvsLevelMeasurementConfiguration.NumberOfLevelSteps = CUShort(uiThdPlusNvsLevelMeasurementConfiguration.numberOfLevelSteps)
        Catch ex As Exception
            ' A steps count CUShort rejects is reported in invalidList and the conversion fails.
            mt8855ThdPlusNvsLevelMeasurementConfiguration.NumberOfLevelSteps = &HFFFF
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.ThdPlusNvsLevelMeasurementConfigurationNumberOfLevelSteps, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            conversionStatus = ConversionStatus.Failed
        End Try

        mt8855ThdPlusNvsLevelMeasurementConfiguration.resultUnits = uiThdPlusNvsLevelMeasurementConfiguration.resultUnits

        mt8855ThdPlusNvsLevelMeasurementConfiguration.averagingEnabled = uiThdPlusNvsLevelMeasurementConfiguration.averagingEnabled
        Try
            ' Same rule as the frequency sweep. CByte takes 0 to 255, and anything else sets 255
            ' and reports AveragingNumber.
            mt8855ThdPlusNvsLevelMeasurementConfiguration.averagingNumber = CByte(uiThdPlusNvsLevelMeasurementConfiguration.averagingNumber)
        Catch ex As Exception
            ' An averaging count CByte rejects is reported in invalidList and the conversion
            ' fails.
            mt8855ThdPlusNvsLevelMeasurementConfiguration.averagingNumber = &HFF
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.ThdPlusNvsLevelMeasurementConfigurationAveragingNumber, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            conversionStatus = ConversionStatus.Failed
        End Try
        ' The flag is copied last and is not validated. The reverse conversion uses it to pick the
        ' unit for both level values.
        mt8855ThdPlusNvsLevelMeasurementConfiguration.stimulusIsBluetooth = uiThdPlusNvsLevelMeasurementConfiguration.stimulusIsBluetooth
        Return conversionStatus
    End Function
    ''' <summary>
    ''' Builds the UI view of a level sweep. Both start and stop levels are always shown in the same
    ''' unit, chosen from stimulusIsBluetooth.
    ''' </summary>
    Private Shared Function ConvertMt8855ToUiThdPlusNvsLevelMeasurementConfiguration(ByVal mt8855ThdPlusNvsLevelMeasurementConfiguration As MT8855.ThdPlusNvsLevelMeasurementConfiguration, ByRef uiThdPlusNvsLevelMeasurementConfiguration As UserInterfaceBase.ThdPlusNvsLevelMeasurementConfiguration, ByRef invalidList As List(Of MT8855.InvalidSettingInfo)) As ConversionStatus
        Dim conversionStatus As ConversionStatus = ConversionStatus.Success

        ConvertMt8855ToUiMeasurementFrequency(mt8855ThdPlusNvsLevelMeasurementConfiguration.frequency, uiThdPlusNvsLevelMeasurementConfiguration.frequencyUnits, uiThdPlusNvsLevelMeasurementConfiguration.frequency)
        ' With Bluetooth stimulus both levels are rendered as Dbm. Otherwise both are rendered as
        ' Dbv, so start and stop never show mixed units.
        If (mt8855ThdPlusNvsLevelMeasurementConfiguration.stimulusIsBluetooth) Then
            ConvertMt8855ToUiMeasurementLevel(mt8855ThdPlusNvsLevelMeasurementConfiguration.StartLevel, MT8855.MeasurementLevelUnits.Dbm, uiThdPlusNvsLevelMeasurementConfiguration.startLevel, uiThdPlusNvsLevelMeasurementConfiguration.startLevelUnits)
            ConvertMt8855ToUiMeasurementLevel(mt8855ThdPlusNvsLevelMeasurementConfiguration.StopLevel, MT8855.MeasurementLevelUnits.Dbm, uiThdPlusNvsLevelMeasurementConfiguration.stopLevel, uiThdPlusNvsLevelMeasurementConfiguration.stopLevelUnits)
        Else
            ConvertMt8855ToUiMeasurementLevel(mt8855ThdPlusNvsLevelMeasurementConfiguration.StartLevel, MT8855.MeasurementLevelUnits.Dbv, uiThdPlusNvsLevelMeasurementConfiguration.startLevel, uiThdPlusNvsLevelMeasurementConfiguration.startLevelUnits)
            ConvertMt8855ToUiMeasurementLevel(mt8855ThdPlusNvsLevelMeasurementConfiguration.StopLevel, MT8855.MeasurementLevelUnits.Dbv, uiThdPlusNvsLevelMeasurementConfiguration.stopLevel, uiThdPlusNvsLevelMeasurementConfiguration.stopLevelUnits)
        End If

        ' The step and averaging counts become decimal text. resultUnits, averagingEnabled and
        ' stimulusIsBluetooth are copied unchanged.
        uiThdPlusNvsLevelMeasurementConfiguration.numberOfLevelSteps = mt8855ThdPlusNvsLevelMeasurementConfiguration.NumberOfLevelSteps.ToString

        uiThdPlusNvsLevelMeasurementConfiguration.resultUnits = mt8855ThdPlusNvsLevelMeasurementConfiguration.resultUnits

        uiThdPlusNvsLevelMeasurementConfiguration.averagingEnabled = mt8855ThdPlusNvsLevelMeasurementConfiguration.averagingEnabled
        uiThdPlusNvsLevelMeasurementConfiguration.averagingNumber = mt8855ThdPlusNvsLevelMeasurementConfiguration.averagingNumber.ToString
        uiThdPlusNvsLevelMeasurementConfiguration.stimulusIsBluetooth = mt8855ThdPlusNvsLevelMeasurementConfiguration.stimulusIsBluetooth
        ' Nothing in this method can fail, so the result is always Success and invalidList is not
        ' touched.
        Return conversionStatus
    End Function
#End Region

End Class
