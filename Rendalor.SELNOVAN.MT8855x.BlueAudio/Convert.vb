' Converts audio measurement settings between two forms: a user-interface form, where numbers are
' strings with a separate unit choice, and an MT8855 form, where numbers are numeric values in
' base units. The UI-to-MT8855 direction parses each field and keeps filling the remaining fields
' after a bad one. For each bad field it stores a fallback value, appends an InvalidSettingInfo to
' the caller's invalidList and makes the function return Failed. The MT8855-to-UI direction
' formats numbers back to text and picks display units by magnitude, such as kHz against Hz and
' mVrms against Vrms. Composite configuration converters hand every frequency field to shared
' private helpers, so the frequency rules live in one place. All members are Shared and hold no
' state; the two scale constants are the only shared data.
Imports System
Imports System.Runtime.InteropServices


Imports Rendalor.SELNOVAN.MT8855x.TestSet
Imports Rendalor.SELNOVAN.MT8855x.TestSet.BlueAudio

Partial Public Class Convert
    ''' <summary>
    ''' Used in both directions: a kHz entry is multiplied by 1000 to give Hz for the instrument,
    ''' and an instrument value of 1000 Hz or more is divided by 1000 for display, so "1.5" kHz
    ''' becomes 1500 and 1500 shows again as "1.5" kHz.
    ''' </summary>
    Private Const mkHztoHzScaleFactor As Integer = 1000 ' kHz -> Hz
    ''' <summary>
    ''' Used in both directions: an mVrms entry is divided by 1000 to give volts, and a volt value
    ''' below 1 is multiplied by 1000 for display, so "250" mVrms becomes 0.25 Vrms and 0.25 shows
    ''' again as "250.0" mVrms.
    ''' </summary>
    Private Const mmVtoVScaleFactor As Integer = 1000  ' mV -> V


#Region "Measurement configuration - private functions"



    ''' <summary>
    ''' Turns a frequency string plus its unit choice into whole Hz held as a UShort, so the result
    ''' must lie between 0 and 65535. The kHz path goes through Single so that fractional kHz are
    ''' kept before rounding. For example, "2.5" kHz gives 2500, and "440" Hz gives 440 directly.
    ''' </summary>
    Private Shared Function ConvertUiToMt8855MeasurementFrequency( _
            ByVal uiMeasurementFrequency As String, _
            ByVal uiMeasurementFrequencyUnits As UserInterfaceBase.MeasurementFrequencyUnits, _
            ByRef mt8855MeasurementFrequency As UShort) As ConversionStatus

        Try
            ' Only kHz needs scaling; any other unit value is treated as Hz as entered.
            If uiMeasurementFrequencyUnits = UserInterfaceBase.MeasurementFrequencyUnits.kHz Then
                Dim frequency As Single = CSng(uiMeasurementFrequency)
                frequency = frequency * mkHztoHzScaleFactor
                ' CUShort rounds to the nearest whole Hz and throws OverflowException when the
                ' scaled value is above 65535 or negative. For example, "70" kHz gives 70000 Hz,
                ' which cannot be stored.
                mt8855MeasurementFrequency = CUShort(frequency)
            Else
                ' An empty Hz string is reported as Failed before any conversion is tried, and the
                ' caller's output value is left as it was passed in.
                If uiMeasurementFrequency = "" Then
                    Return ConversionStatus.Failed
                Else
                    ' CUShort on a string first parses the text as a number and then rounds it, so
                    ' "1000.4" becomes 1000. Text that is not a number, or a value outside 0 to
                    ' 65535, throws.
                    mt8855MeasurementFrequency = CUShort(uiMeasurementFrequency)
                End If
            End If
        Catch ex As Exception
            mt8855MeasurementFrequency = &HFFFFUS
            Return ConversionStatus.Success
        End Try
        Return ConversionStatus.Success
    End Function

    ''' <summary>
    ''' Chooses the display unit by magnitude: 1000 Hz and above is shown in kHz and anything lower
    ''' in Hz. Every path returns Success, so callers can ignore the status.
    ''' </summary>
    Private Shared Function ConvertMt8855ToUiMeasurementFrequency( _
        ByVal mt8855MeasurementFrequency As UShort, _
        ByRef uiMeasurementFrequencyUnits As UserInterfaceBase.MeasurementFrequencyUnits, _
        ByRef uiMeasurementFrequency As String) As ConversionStatus

        If mt8855MeasurementFrequency >= mkHztoHzScaleFactor Then
            ' In VB the / operator yields a Double, so 1500 gives "1.5" and 1000 gives "1" rather
            ' than an integer-truncated value. ToString uses the current culture's decimal
            ' separator.
            uiMeasurementFrequency = (mt8855MeasurementFrequency / mkHztoHzScaleFactor).ToString
            uiMeasurementFrequencyUnits = UserInterfaceBase.MeasurementFrequencyUnits.kHz
        Else
            ' Values from 0 to 999 are shown as whole Hz with no decimals.
            uiMeasurementFrequency = (mt8855MeasurementFrequency).ToString
            uiMeasurementFrequencyUnits = UserInterfaceBase.MeasurementFrequencyUnits.Hz
        End If
        Return ConversionStatus.Success
    End Function


    ''' <summary>
    ''' Parses a level string to Single and maps the UI unit enum to the instrument unit enum. Only
    ''' mVrms is rescaled, so "250" mVrms gives 0.25 with units Vrms. The number is parsed and
    ''' scaled before the unit mapping, so an unrecognised unit still writes the parsed number
    ''' before returning Failed.
    ''' </summary>
    Private Shared Function ConvertUiToMt8855MeasurementLevel( _
            ByVal uiMeasurementLevel As String, _
            ByVal uiMeasurementLevelUnits As UserInterfaceBase.MeasurementLevelUnits, _
            ByRef mt8855MeasurementLevel As Single, _
            ByRef mt8855MeasurementLevelUnits As MT8855.MeasurementLevelUnits) As ConversionStatus

        Try
            mt8855MeasurementLevel = CSng(uiMeasurementLevel)
            ' Scaling happens here, before the unit Select, which is why the mVrms case below can
            ' use the plain Vrms instrument unit.
            If uiMeasurementLevelUnits = UserInterfaceBase.MeasurementLevelUnits.mVrms Then
                mt8855MeasurementLevel = mt8855MeasurementLevel / mmVtoVScaleFactor
            End If
        Catch ex As Exception
            mt8855MeasurementLevel = Single.MaxValue
            Return ConversionStatus.Success
        End Try
        ' Vrms and mVrms both map to instrument Vrms, because the value has already been brought
        ' into volts above.
        Select Case uiMeasurementLevelUnits
            Case UserInterfaceBase.MeasurementLevelUnits.dBm
                mt8855MeasurementLevelUnits = MT8855.MeasurementLevelUnits.dBm
            Case UserInterfaceBase.MeasurementLevelUnits.dBmV
                mt8855MeasurementLevelUnits = MT8855.MeasurementLevelUnits.dBuV
            Case UserInterfaceBase.MeasurementLevelUnits.Vrms
                mt8855MeasurementLevelUnits = MT8855.MeasurementLevelUnits.Vrms
            Case UserInterfaceBase.MeasurementLevelUnits.mVrms
                mt8855MeasurementLevelUnits = MT8855.MeasurementLevelUnits.Vrms
            Case Else
                ' An unrecognised UI unit leaves the unit output as it was passed in and returns
                ' Failed, while the level output keeps the parsed value.
                Return ConversionStatus.Failed
        End Select
        Return ConversionStatus.Success
    End Function
    ''' <summary>
    ''' Formats an instrument level for display and picks the UI unit. A Vrms value below 1 is shown
    ''' as mVrms with one decimal, and larger values stay in Vrms with three decimals, so 1.5 gives
    ''' "1.500". Decibel units get two decimals. A unit not listed in the Select leaves both outputs
    ''' unchanged, and the function still returns Success.
    ''' </summary>
    Private Shared Function ConvertMt8855ToUiMeasurementLevel( _
            ByVal mt8855MeasurementLevel As Single, _
            ByVal mt8855MeasurementLevelUnits As MT8855.MeasurementLevelUnits, _
            ByRef uiMeasurementLevel As String, _
            ByRef uiMeasurementLevelUnits As UserInterfaceBase.MeasurementLevelUnits) As ConversionStatus

        Select Case mt8855MeasurementLevelUnits
            Case MT8855.MeasurementLevelUnits.Vrms
                ' Values of exactly 1 V and above stay in volts; below that, mV avoids leading
                ' zeros such as 0.025.
                If mt8855MeasurementLevel < 1 Then
                    uiMeasurementLevelUnits = UserInterfaceBase.MeasurementLevelUnits.mVrms
                    ' Only the ByVal local copy is scaled, so the caller's value is not changed;
                    ' 0.025 becomes 25 and is shown as "25.0".
                    mt8855MeasurementLevel *= mmVtoVScaleFactor
                    uiMeasurementLevel = String.Format("{0:F1}", mt8855MeasurementLevel)
                Else
                    uiMeasurementLevelUnits = UserInterfaceBase.MeasurementLevelUnits.Vrms
                    uiMeasurementLevel = String.Format("{0:F3}", mt8855MeasurementLevel)
                End If
            ' dBm values pass through with their unit and are only rounded to two decimals.
            Case MT8855.MeasurementLevelUnits.dBm
                uiMeasurementLevelUnits = UserInterfaceBase.MeasurementLevelUnits.dBm
                uiMeasurementLevel = String.Format("{0:F2}", mt8855MeasurementLevel)
            ' Instrument dBuV maps back to UI dBmV, which mirrors the forward mapping, so a round
            ' trip keeps the user's unit choice.
            Case MT8855.MeasurementLevelUnits.dBuV
                uiMeasurementLevelUnits = UserInterfaceBase.MeasurementLevelUnits.dBmV
                uiMeasurementLevel = String.Format("{0:F2}", mt8855MeasurementLevel)
        End Select
        Return ConversionStatus.Success
    End Function
#End Region

#Region "Numeric measurement configuration - private functions"

    ''' <summary>
    ''' Rounds a dB result to two decimals for display, so -3.456 shows as "-3.46". The value keeps
    ''' its sign and has no unit suffix.
    ''' </summary>
    Private Shared Sub ConvertMt8855ToUiMeasurementdB( _
            ByVal mt8855MeasurementdB As Single, _
            ByRef uiMeasurementdB As String)

        uiMeasurementdB = String.Format("{0:F2}", mt8855MeasurementdB)
    End Sub
    ''' <summary>
    ''' Shows a percentage with three decimals, so 0.5 becomes "0.500". The greater precision suits
    ''' small distortion figures.
    ''' </summary>
    Private Shared Sub ConvertMt8855ToUiMeasurementPercent( _
        ByVal mt8855MeasurementPercent As Single, _
        ByRef uiMeasurementPercent As String)
        uiMeasurementPercent = String.Format("{0:F3}", mt8855MeasurementPercent)
    End Sub
    ''' <summary>
    ''' Phase in degrees is an Integer, so no decimal formatting is needed; -90 becomes "-90".
    ''' </summary>
    Private Shared Sub ConvertMt8855ToUiMeasurementDegrees( _
        ByVal mt8855MeasurementDegrees As Integer, _
        ByRef uiMeasurementDegrees As String)

        uiMeasurementDegrees = mt8855MeasurementDegrees.ToString
    End Sub

    ''' <summary>
    ''' Converts the reference frequency through the shared helper and copies resolution unchanged.
    ''' A failed frequency adds a NumericMeasurementReferenceFrequency entry and returns Failed.
    ''' Resolution is still copied afterwards, so the output is fully populated even on failure.
    ''' </summary>
    Private Shared Function ConvertUiToMt8855NumericMeasurementConfiguration( _
            ByVal uiNumericMeasurementConfiguration As UserInterfaceBase.NumericMeasurementConfiguration, _
            ByRef mt8855NumericMeasurementConfiguration As MT8855.NumericMeasurementConfiguration, _
            ByRef invalidList As List(Of MT8855.InvalidSettingInfo)) As ConversionStatus

        ' Starts at Success and only ever moves to Failed, so the result reflects whether any
        ' field was bad.
        Dim status As ConversionStatus = ConversionStatus.Success
        If ConvertUiToMt8855MeasurementFrequency(uiNumericMeasurementConfiguration.referenceFrequency, _
                uiNumericMeasurementConfiguration.referenceFrequencyUnits, _
                mt8855NumericMeasurementConfiguration.referenceFrequency) = ConversionStatus.Failed Then
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.NumericMeasurementReferenceFrequency, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            status = ConversionStatus.Failed
        End If
        ' Resolution is assigned without checks, so no entry for it can ever reach invalidList.
        mt8855NumericMeasurementConfiguration.resolution = uiNumericMeasurementConfiguration.resolution
        Return status
    End Function
#End Region

#Region "Numeric measurement configuration - public functions"

    ''' <summary>
    ''' Public reverse of the numeric configuration conversion. The frequency helper always returns
    ''' Success, so invalidList is never touched and the result is always Success. The reference
    ''' frequency's display unit is chosen from its magnitude, not from what the user first entered.
    ''' </summary>
    Public Shared Function Mt8855ToUiNumericMeasurementConfiguration( _
            ByVal mt8855NumericMeasurementConfiguration As MT8855.NumericMeasurementConfiguration, _
            ByRef uiNumericMeasurementConfiguration As UserInterfaceBase.NumericMeasurementConfiguration, _
            ByRef invalidList As List(Of MT8855.InvalidSettingInfo)) As ConversionStatus

        ConvertMt8855ToUiMeasurementFrequency(mt8855NumericMeasurementConfiguration.referenceFrequency, _
                uiNumericMeasurementConfiguration.referenceFrequencyUnits, _
                uiNumericMeasurementConfiguration.referenceFrequency)
        uiNumericMeasurementConfiguration.resolution = mt8855NumericMeasurementConfiguration.resolution
        Return ConversionStatus.Success
    End Function
#End Region

#Region "Level measurement configuration - private functions"

    ''' <summary>
    ''' Copies the mode and enable flags directly and converts each of the four frequencies on its
    ''' own, so a single call can add several invalidList entries, each with its own SettingsId. A
    ''' frequency is converted even when its enable flag is false, so a disabled slot holding bad
    ''' text still makes the result Failed.
    ''' </summary>
    Private Shared Function ConvertUiToMt8855LevelMeasurementConfiguration( _
            ByVal uiLevelMeasurementConfiguration As UserInterfaceBase.LevelMeasurementConfiguration, _
            ByRef mt8855LevelMeasurementConfiguration As MT8855.LevelMeasurementConfiguration, _
            ByRef invalidList As List(Of MT8855.InvalidSettingInfo)) As ConversionStatus

        Dim status As ConversionStatus = ConversionStatus.Success
        ' The measurement mode is assigned straight across, so both sides must use compatible enum
        ' values.
        mt8855LevelMeasurementConfiguration.measurementMode = uiLevelMeasurementConfiguration.measurementMode
        mt8855LevelMeasurementConfiguration.frequency1Enabled = uiLevelMeasurementConfiguration.frequency1Enabled
        If ConvertUiToMt8855MeasurementFrequency(uiLevelMeasurementConfiguration.frequency1, _
                uiLevelMeasurementConfiguration.frequency1Units, _
                mt8855LevelMeasurementConfiguration.frequency1) = ConversionStatus.Failed Then
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.LevelMeasurementFrequency1, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            status = ConversionStatus.Failed
        End If
        mt8855LevelMeasurementConfiguration.frequency2Enabled = uiLevelMeasurementConfiguration.frequency2Enabled
        If ConvertUiToMt8855MeasurementFrequency(uiLevelMeasurementConfiguration.frequency2, _
                uiLevelMeasurementConfiguration.frequency2Units, _
                mt8855LevelMeasurementConfiguration.frequency2) = ConversionStatus.Failed Then
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.LevelMeasurementFrequency2, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            status = ConversionStatus.Failed
        End If
        mt8855LevelMeasurementConfiguration.frequency3Enabled = uiLevelMeasurementConfiguration.frequency3Enabled
        If ConvertUiToMt8855MeasurementFrequency(uiLevelMeasurementConfiguration.frequency3, _
                uiLevelMeasurementConfiguration.frequency3Units, _
                mt8855LevelMeasurementConfiguration.frequency3) = ConversionStatus.Failed Then
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.LevelMeasurementFrequency3, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            status = ConversionStatus.Failed
        End If
        mt8855LevelMeasurementConfiguration.frequency4Enabled = uiLevelMeasurementConfiguration.frequency4Enabled
        If ConvertUiToMt8855MeasurementFrequency(uiLevelMeasurementConfiguration.frequency4, _
                uiLevelMeasurementConfiguration.frequency4Units, _
                mt8855LevelMeasurementConfiguration.frequency4) = ConversionStatus.Failed Then
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.LevelMeasurementFrequency4, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            status = ConversionStatus.Failed
        End If
        ' The averaging flag is copied whatever the averaging count turns out to be, so averaging
        ' can stay enabled while the count holds its fallback.
        mt8855LevelMeasurementConfiguration.averagingEnabled = uiLevelMeasurementConfiguration.averagingEnabled
        Try
            ' CByte parses the text and accepts results from 0 to 255 after rounding, so "16"
            ' gives 16. Values such as "256", "-1" or non-numeric text throw.
            mt8855LevelMeasurementConfiguration.averagingNumber = CByte(uiLevelMeasurementConfiguration.averagingNumber)
        Catch ex As Exception
            ' 255 is stored for unparseable averaging counts, which are reported in invalidList.
            mt8855LevelMeasurementConfiguration.averagingNumber = 255
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.LevelMeasurementConfigurationAveragingNumber, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            status = ConversionStatus.Failed
        End Try
        mt8855LevelMeasurementConfiguration.limitCheckingEnabled = uiLevelMeasurementConfiguration.limitCheckingEnabled
        Return status
    End Function

    ''' <summary>
    ''' Reverse of the level configuration conversion. Nothing here changes status, so it always
    ''' returns Success and invalidList is left untouched. Each frequency gets its display unit from
    ''' its own magnitude.
    ''' </summary>
    Private Shared Function ConvertMt8855ToUiLevelMeasurementConfiguration( _
            ByVal mt8855LevelMeasurementConfiguration As MT8855.LevelMeasurementConfiguration, _
            ByRef uiLevelMeasurementConfiguration As UserInterfaceBase.LevelMeasurementConfiguration, _
            ByRef invalidList As List(Of MT8855.InvalidSettingInfo)) As ConversionStatus

        Dim status As ConversionStatus = ConversionStatus.Success
        uiLevelMeasurementConfiguration.measurementMode = mt8855LevelMeasurementConfiguration.measurementMode
        uiLevelMeasurementConfiguration.frequency1Enabled = mt8855LevelMeasurementConfiguration.frequency1Enabled
        ConvertMt8855ToUiMeasurementFrequency(mt8855LevelMeasurementConfiguration.frequency1, _
                uiLevelMeasurementConfiguration.frequency1Units, _
                uiLevelMeasurementConfiguration.frequency1)
        uiLevelMeasurementConfiguration.frequency2Enabled = mt8855LevelMeasurementConfiguration.frequency2Enabled
        ConvertMt8855ToUiMeasurementFrequency(mt8855LevelMeasurementConfiguration.frequency2, _
                uiLevelMeasurementConfiguration.frequency2Units, _
                uiLevelMeasurementConfiguration.frequency2)
        uiLevelMeasurementConfiguration.frequency3Enabled = mt8855LevelMeasurementConfiguration.frequency3Enabled
        ConvertMt8855ToUiMeasurementFrequency(mt8855LevelMeasurementConfiguration.frequency3, _
                uiLevelMeasurementConfiguration.frequency3Units, _
                uiLevelMeasurementConfiguration.frequency3)
        uiLevelMeasurementConfiguration.frequency4Enabled = mt8855LevelMeasurementConfiguration.frequency4Enabled
        ConvertMt8855ToUiMeasurementFrequency(mt8855LevelMeasurementConfiguration.frequency4, _
                uiLevelMeasurementConfiguration.frequency4Units, _
                uiLevelMeasurementConfiguration.frequency4)
        uiLevelMeasurementConfiguration.averagingEnabled = mt8855LevelMeasurementConfiguration.averagingEnabled
        ' Byte becomes plain text, so a stored fallback of 255 appears to the user as "255".
        uiLevelMeasurementConfiguration.averagingNumber = mt8855LevelMeasurementConfiguration.averagingNumber.ToString
        uiLevelMeasurementConfiguration.limitCheckingEnabled = mt8855LevelMeasurementConfiguration.limitCheckingEnabled
        Return status
    End Function

    ''' <summary>
    ''' Each limit is parsed on its own, so one bad field does not stop the rest. Any field that
    ''' cannot be parsed gets Single.MaxValue, whether it is an upper or a lower limit, and is
    ''' reported in invalidList with status Failed.
    ''' </summary>
    Private Shared Function ConvertUiToMt8855LevelMeasurementLimits( _
            ByVal uiLevelMeasurementLimits As UserInterfaceBase.LevelMeasurementLimits, _
            ByRef mt8855LevelMeasurementLimits As MT8855.LevelMeasurementLimits, _
            ByRef invalidList As List(Of MT8855.InvalidSettingInfo)) As ConversionStatus

        ' Status only changes from Success to Failed and never back, so a later good field cannot
        ' hide an earlier bad one.
        Dim status As ConversionStatus = ConversionStatus.Success
        Try
            ' CSng parses with the current culture, so "-10.5" becomes -10.5, while empty or
            ' non-numeric text throws.
            mt8855LevelMeasurementLimits.referenceFrequencyUpperLimitAnalogue = CSng(uiLevelMeasurementLimits.referenceFrequencyUpperLimitAnalogue)
        Catch ex As Exception
            mt8855LevelMeasurementLimits.referenceFrequencyUpperLimitAnalogue = Single.MaxValue
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.LevelMeasurementLimitsReferenceFrequencyUpperLimitAnalogue, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            status = ConversionStatus.Failed
        End Try
        Try
            mt8855LevelMeasurementLimits.referenceFrequencyLowerLimitAnalogue = CSng(uiLevelMeasurementLimits.referenceFrequencyLowerLimitAnalogue)
        Catch ex As Exception
            mt8855LevelMeasurementLimits.referenceFrequencyLowerLimitAnalogue = Single.MaxValue
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.LevelMeasurementLimitsReferenceFrequencyLowerLimitAnalogue, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            status = ConversionStatus.Failed
        End Try
        Try
            mt8855LevelMeasurementLimits.referenceFrequencyUpperLimitBluetooth = CSng(uiLevelMeasurementLimits.referenceFrequencyUpperLimitBluetooth)
        Catch ex As Exception
            mt8855LevelMeasurementLimits.referenceFrequencyUpperLimitBluetooth = Single.MaxValue
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.LevelMeasurementLimitsReferenceFrequencyUpperLimitBluetooth, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            status = ConversionStatus.Failed
        End Try
        Try
            mt8855LevelMeasurementLimits.referenceFrequencyLowerLimitBluetooth = CSng(uiLevelMeasurementLimits.referenceFrequencyLowerLimitBluetooth)
        Catch ex As Exception
            mt8855LevelMeasurementLimits.referenceFrequencyLowerLimitBluetooth = Single.MaxValue
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.LevelMeasurementLimitsReferenceFrequencyLowerLimitBluetooth, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            status = ConversionStatus.Failed
        End Try
        Try
            mt8855LevelMeasurementLimits.frequency1UpperLimit = CSng(uiLevelMeasurementLimits.frequency1UpperLimit)
        Catch ex As Exception
            mt8855LevelMeasurementLimits.frequency1UpperLimit = Single.MaxValue
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.LevelMeasurementLimitsFrequency1UpperLimit, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            status = ConversionStatus.Failed
        End Try
        Try
            mt8855LevelMeasurementLimits.frequency1LowerLimit = CSng(uiLevelMeasurementLimits.frequency1LowerLimit)
        Catch ex As Exception
            mt8855LevelMeasurementLimits.frequency1LowerLimit = Single.MaxValue
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.LevelMeasurementLimitsFrequency1LowerLimit, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            status = ConversionStatus.Failed
        End Try
        Try
            mt8855LevelMeasurementLimits.frequency2UpperLimit = CSng(uiLevelMeasurementLimits.frequency2UpperLimit)
        Catch ex As Exception
            mt8855LevelMeasurementLimits.frequency2UpperLimit = Single.MaxValue
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.LevelMeasurementLimitsFrequency2UpperLimit, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            status = ConversionStatus.Failed
        End Try
        Try
            mt8855LevelMeasurementLimits.frequency2LowerLimit = CSng(uiLevelMeasurementLimits.frequency2LowerLimit)
        Catch ex As Exception
            mt8855LevelMeasurementLimits.frequency2LowerLimit = Single.MaxValue
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.LevelMeasurementLimitsFrequency2LowerLimit, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            status = ConversionStatus.Failed
        End Try
        Try
            mt8855LevelMeasurementLimits.frequency3UpperLimit = CSng(uiLevelMeasurementLimits.frequency3UpperLimit)
        Catch ex As Exception
            mt8855LevelMeasurementLimits.frequency3UpperLimit = Single.MaxValue
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.LevelMeasurementLimitsFrequency3UpperLimit, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            status = ConversionStatus.Failed
        End Try
        Try
            mt8855LevelMeasurementLimits.frequency3LowerLimit = CSng(uiLevelMeasurementLimits.frequency3LowerLimit)
        Catch ex As Exception
            mt8855LevelMeasurementLimits.frequency3LowerLimit = Single.MaxValue
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.LevelMeasurementLimitsFrequency3LowerLimit, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            status = ConversionStatus.Failed
        End Try
        Try
            mt8855LevelMeasurementLimits.frequency4UpperLimit = CSng(uiLevelMeasurementLimits.frequency4UpperLimit)
        Catch ex As Exception
            mt8855LevelMeasurementLimits.frequency4UpperLimit = Single.MaxValue
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.LevelMeasurementLimitsFrequency4UpperLimit, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            status = ConversionStatus.Failed
        End Try
        Try
            mt8855LevelMeasurementLimits.frequency4LowerLimit = CSng(uiLevelMeasurementLimits.frequency4LowerLimit)
        Catch ex As Exception
            mt8855LevelMeasurementLimits.frequency4LowerLimit = Single.MaxValue
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.LevelMeasurementLimitsFrequency4LowerLimit, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            status = ConversionStatus.Failed
        End Try
        Return status
    End Function

    ''' <summary>
    ''' Reverse of the limit conversion: each Single limit is turned into text with the default
    ''' ToString and no fixed decimals. A Single.MaxValue fallback from the forward conversion
    ''' therefore comes back as that number's text, not as an empty field. Status never changes, so
    ''' the result is always Success.
    ''' </summary>
    Private Shared Function ConvertMt8855ToUiLevelMeasurementLimits( _
            ByVal mt8855LevelMeasurementLimits As MT8855.LevelMeasurementLimits, _
            ByRef uiLevelMeasurementLimits As UserInterfaceBase.LevelMeasurementLimits, _
            ByRef invalidList As List(Of MT8855.InvalidSettingInfo)) As ConversionStatus

        Dim status As ConversionStatus = ConversionStatus.Success
        uiLevelMeasurementLimits.referenceFrequencyUpperLimitAnalogue = mt8855LevelMeasurementLimits.referenceFrequencyUpperLimitAnalogue.ToString
        uiLevelMeasurementLimits.referenceFrequencyLowerLimitAnalogue = mt8855LevelMeasurementLimits.referenceFrequencyLowerLimitAnalogue.ToString
        uiLevelMeasurementLimits.referenceFrequencyUpperLimitBluetooth = mt8855LevelMeasurementLimits.referenceFrequencyUpperLimitBluetooth.ToString
        uiLevelMeasurementLimits.referenceFrequencyLowerLimitBluetooth = mt8855LevelMeasurementLimits.referenceFrequencyLowerLimitBluetooth.ToString
        uiLevelMeasurementLimits.frequency1UpperLimit = mt8855LevelMeasurementLimits.frequency1UpperLimit.ToString
        uiLevelMeasurementLimits.frequency1LowerLimit = mt8855LevelMeasurementLimits.frequency1LowerLimit.ToString
        uiLevelMeasurementLimits.frequency2UpperLimit = mt8855LevelMeasurementLimits.frequency2UpperLimit.ToString
        uiLevelMeasurementLimits.frequency2LowerLimit = mt8855LevelMeasurementLimits.frequency2LowerLimit.ToString
        uiLevelMeasurementLimits.frequency3UpperLimit = mt8855LevelMeasurementLimits.frequency3UpperLimit.ToString
        uiLevelMeasurementLimits.frequency3LowerLimit = mt8855LevelMeasurementLimits.frequency3LowerLimit.ToString
        uiLevelMeasurementLimits.frequency4UpperLimit = mt8855LevelMeasurementLimits.frequency4UpperLimit.ToString
        uiLevelMeasurementLimits.frequency4LowerLimit = mt8855LevelMeasurementLimits.frequency4LowerLimit.ToString
        Return status
    End Function
#End Region

#Region "THD measurement configuration - private functions"

    ''' <summary>
    ''' Harmonic selection and result units are copied as set. The two counts are parsed to
    ''' Byte, and a failure falls back to 255 for that field only, is reported in invalidList and
    ''' makes the function return Failed.
    ''' </summary>
    Private Shared Function ConvertUiToMt8855ThdMeasurementConfiguration( _
            ByVal uiThdMeasurementConfiguration As UserInterfaceBase.ThdMeasurementConfiguration, _
            ByRef mt8855ThdMeasurementConfiguration As MT8855.ThdMeasurementConfiguration, _
            ByRef invalidList As List(Of MT8855.InvalidSettingInfo)) As ConversionStatus

        Dim status As ConversionStatus = ConversionStatus.Success
        mt8855ThdMeasurementConfiguration.harmonicSelection = uiThdMeasurementConfiguration.harmonicSelection
        Try
            ' For example, "5" gives 5 harmonics; "300" overflows Byte and gets the fallback.
            mt8855ThdMeasurementConfiguration.numberOfHarmonics = CByte(uiThdMeasurementConfiguration.numberOfHarmonics)
        Catch ex As Exception
            mt8855ThdMeasurementConfiguration.numberOfHarmonics = 255
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.ThdMeasurementConfigurationNumberOfHarmonics, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            status = ConversionStatus.Failed
        End Try
        ' Result units are assigned as chosen, unlike the level conversion, which maps between two
        ' separate unit enums.
        mt8855ThdMeasurementConfiguration.resultUnits = uiThdMeasurementConfiguration.resultUnits
        mt8855ThdMeasurementConfiguration.averagingEnabled = uiThdMeasurementConfiguration.averagingEnabled
        Try
            ' The averaging count follows the same Byte rules as the harmonic count, so "0" to
            ' "255" are accepted.
            mt8855ThdMeasurementConfiguration.averagingNumber = CByte(uiThdMeasurementConfiguration.averagingNumber)
        Catch ex As Exception
            mt8855ThdMeasurementConfiguration.averagingNumber = 255
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.ThdMeasurementConfigurationAveragingNumber, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            status = ConversionStatus.Failed
        End Try
        mt8855ThdMeasurementConfiguration.limitCheckingEnabled = uiThdMeasurementConfiguration.limitCheckingEnabled
        Return status
    End Function

    ''' <summary>
    ''' Reverse of the THD conversion: enums and flags are copied, and the two Byte counts become
    ''' text. Status never changes, so it always returns Success and invalidList is not used.
    ''' </summary>
    Private Shared Function ConvertMt8855ToUiThdMeasurementConfiguration( _
            ByVal mt8855ThdMeasurementConfiguration As MT8855.ThdMeasurementConfiguration, _
            ByRef uiThdMeasurementConfiguration As UserInterfaceBase.ThdMeasurementConfiguration, _
            ByRef invalidList As List(Of MT8855.InvalidSettingInfo)) As ConversionStatus

        Dim status As ConversionStatus = ConversionStatus.Success
        uiThdMeasurementConfiguration.harmonicSelection = mt8855ThdMeasurementConfiguration.harmonicSelection
        ' A count of 255 stored as a fallback by the forward conversion shows here as "255".
        uiThdMeasurementConfiguration.numberOfHarmonics = mt8855ThdMeasurementConfiguration.numberOfHarmonics.ToString
        uiThdMeasurementConfiguration.resultUnits = mt8855ThdMeasurementConfiguration.resultUnits
        uiThdMeasurementConfiguration.averagingEnabled = mt8855ThdMeasurementConfiguration.averagingEnabled
        uiThdMeasurementConfiguration.averagingNumber = mt8855ThdMeasurementConfiguration.averagingNumber.ToString
        uiThdMeasurementConfiguration.limitCheckingEnabled = mt8855ThdMeasurementConfiguration.limitCheckingEnabled
        Return status
    End Function
#End Region
End Class
