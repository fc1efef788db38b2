' Translates measurement settings and measurement results from the MT8855 test set types into the
' matching UserInterfaceBase types, writing into ByRef destinations supplied by the caller. The
' configuration converter visits each measurement kind in a fixed order. For each one it copies
' the enabled flag and hands the settings, and where present the limits, to a per-measurement
' helper. All of these helpers share one list of invalid settings, and any helper that returns
' Failed makes the whole conversion Failed without stopping the conversions after it. The result
' converters copy scalar fields directly, send numeric readings through dB, percent, level or
' frequency helpers, and size the destination arrays from the source's point count before copying
' them element by element.
Option Strict On
Option Explicit On
Imports Rendalor.SELNOVAN.MT8855x.TestSet.MT8855

Partial Public Class Convert

#Region " Measurement Config Functions "

    ''' <summary>
    ''' Converts the MT8855 named 'mt8855MeasurementConfiguration' to UI based type named 'uiMeasurementConfiguration'.
    ''' </summary>
    ''' <param name="mt8855MeasurementConfiguration">The source type value to be converted.</param>
    ''' <param name="uiMeasurementConfiguration">The destination type value to be converted.</param>
    ''' <returns>Conversion status code.</returns>
    ''' <remarks></remarks>
    Public Shared Function Mt8855ToUiMeasurementConfiguration( _
            ByVal mt8855MeasurementConfiguration As MeasurementConfiguration, _
            ByRef uiMeasurementConfiguration As UserInterfaceBase.MeasurementConfiguration _
        ) As ConversionStatus

        'Local list of invalid settings messages
        Dim invalidSettings As New System.Collections.Generic.List(Of InvalidSettingInfo)

        'Local status parameter
        Dim localStatus As ConversionStatus = ConversionStatus.Success

        '==========================================
        'Convert the numeric measurement config:
        If Mt8855ToUiNumericMeasurementConfiguration( _
                mt8855MeasurementConfiguration.numericMeasurementConfiguration, _
                uiMeasurementConfiguration.numericMeasurementConfiguration, _
                invalidSettings) = ConversionStatus.Failed Then
            ' Only Failed is ever assigned here. Once any helper reports Failed, the function
            ' returns Failed, and a later helper returning Success cannot undo it. A status other
            ' than Failed leaves localStatus unchanged.
            localStatus = ConversionStatus.Failed
        End If

        '==========================================
        'Convert the Level measurement config:
        uiMeasurementConfiguration.levelMeasurementEnabled = mt8855MeasurementConfiguration.levelMeasurementEnabled
        ' The enabled flag is copied on its own line before the helper is called, so it reaches
        ' the UI record even when the settings conversion fails. Every measurement block below
        ' follows the same pattern.
        If ConvertMt8855ToUiLevelMeasurementConfiguration( _
                mt8855MeasurementConfiguration.levelMeasurementConfiguration, _
                uiMeasurementConfiguration.levelMeasurementConfiguration, _
                invalidSettings _
            ) = ConversionStatus.Failed Then
            ' The conversion is not cut short on failure. The limits conversion and all later
            ' measurement kinds still run, so the destination is filled as far as the helpers
            ' allow.
            localStatus = ConversionStatus.Failed
        End If
        ' The limits are converted after the settings and append to the same invalidSettings list.
        ' Entries therefore accumulate in call order across settings and limits of every
        ' measurement.
        If ConvertMt8855ToUiLevelMeasurementLimits( _
                mt8855MeasurementConfiguration.levelMeasurementLimits, _
                uiMeasurementConfiguration.levelMeasurementLimits, _
                invalidSettings _
            ) = ConversionStatus.Failed Then
            ' The level settings and the level limits each decide their own outcome. Either one
            ' returning Failed is enough to fail the whole configuration.
            localStatus = ConversionStatus.Failed
        End If

        '========================================================
        'Convert the THD measurement config:
        uiMeasurementConfiguration.thdMeasurementEnabled = mt8855MeasurementConfiguration.thdMeasurementEnabled
        ' The THD settings are converted before the THD limits. The limits call below reads units
        ' from the source settings, not from the UI copy made here.
        If ConvertMt8855ToUiThdMeasurementConfiguration( _
                mt8855MeasurementConfiguration.thdMeasurementConfiguration, _
                uiMeasurementConfiguration.thdMeasurementConfiguration, _
                invalidSettings _
            ) = ConversionStatus.Failed Then
            localStatus = ConversionStatus.Failed
        End If

        ' Unlike the level limits, the THD limits helper also receives the result units from the
        ' source THD configuration. The limits are therefore interpreted in the units the test set
        ' holds, whatever the settings helper above wrote on the UI side.
        If ConvertMt8855ToUiThdMeasurementLimits( _
                mt8855MeasurementConfiguration.thdMeasurementLimits, _
                uiMeasurementConfiguration.thdMeasurementLimits, _
                mt8855MeasurementConfiguration.thdMeasurementConfiguration.resultUnits, _
                invalidSettings _
            ) = ConversionStatus.Failed Then
            ' A failure in the THD limits is recorded the same way as a settings failure. The
            ' caller cannot tell which of the two failed from the returned status alone.
            localStatus = ConversionStatus.Failed
        End If

        '==========================================
        'Convert the THD+N measurement config:
        uiMeasurementConfiguration.thdPlusNMeasurementEnabled = mt8855MeasurementConfiguration.thdPlusNMeasurementEnabled
        ' The THD+N settings are converted in the same way as THD, with their own enabled flag
        ' copied first.
        If ConvertMt8855ToUiThdPlusNMeasurementConfiguration( _
                mt8855MeasurementConfiguration.thdPlusNMeasurementConfiguration, _
                uiMeasurementConfiguration.thdPlusNMeasurementConfiguration, _
                invalidSettings _
            ) = ConversionStatus.Failed Then
            localStatus = ConversionStatus.Failed
        End If

        ' As with THD, the THD+N limits helper is given the source THD+N configuration's result
        ' units, so limits and readings stay tied to the same unit choice.
        If ConvertMt8855ToUiThdPlusNMeasurementLimits( _
                mt8855MeasurementConfiguration.thdPlusNMeasurementLimits, _
                uiMeasurementConfiguration.thdPlusNMeasurementLimits, _
                mt8855MeasurementConfiguration.thdPlusNMeasurementConfiguration.resultUnits, _
                invalidSettings _
            ) = ConversionStatus.Failed Then
            localStatus = ConversionStatus.Failed
        End If

        '==========================================
        'Convert the SINAD measurement config:
        uiMeasurementConfiguration.sinadMeasurementEnabled = mt8855MeasurementConfiguration.sinadMeasurementEnabled
        ' The SINAD settings and limits are converted with no units argument, unlike THD and
        ' THD+N.
        If ConvertMt8855ToUiSinadMeasurementConfiguration( _
                mt8855MeasurementConfiguration.sinadMeasurementConfiguration, _
                uiMeasurementConfiguration.sinadMeasurementConfiguration, _
                invalidSettings _
            ) = ConversionStatus.Failed Then
            localStatus = ConversionStatus.Failed
        End If
        ' The SINAD limits get only the source limits, the destination and the shared list.
        If ConvertMt8855ToUiSinadMeasurementLimits( _
                mt8855MeasurementConfiguration.sinadMeasurementLimits, _
                uiMeasurementConfiguration.sinadMeasurementLimits, _
                invalidSettings _
            ) = ConversionStatus.Failed Then
            localStatus = ConversionStatus.Failed
        End If

        '==========================================
        'Convert the Stereo Separation measurement config:
        uiMeasurementConfiguration.stereoSeparationMeasurementEnabled = mt8855MeasurementConfiguration.stereoSeparationMeasurementEnabled
        ' Stereo separation follows the same pattern as the level block: enabled flag, then
        ' settings, then limits.
        If ConvertMt8855ToUiStereoSeparationMeasurementConfiguration( _
                mt8855MeasurementConfiguration.stereoSeparationMeasurementConfiguration, _
                uiMeasurementConfiguration.stereoSeparationMeasurementConfiguration, _
                invalidSettings _
            ) = ConversionStatus.Failed Then
            localStatus = ConversionStatus.Failed
        End If
        ' The stereo separation limits are converted even when the enabled flag copied above is
        ' false. No step in this function is skipped on the basis of an enabled flag.
        If ConvertMt8855ToUiStereoSeparationMeasurementLimits( _
                mt8855MeasurementConfiguration.stereoSeparationMeasurementLimits, _
                uiMeasurementConfiguration.stereoSeparationMeasurementLimits, _
                invalidSettings _
            ) = ConversionStatus.Failed Then
            localStatus = ConversionStatus.Failed
        End If

        '==========================================
        'Convert the Stereo Phase measurement config:
        uiMeasurementConfiguration.stereoPhaseMeasurementEnabled = mt8855MeasurementConfiguration.stereoPhaseMeasurementEnabled
        ' A failure in the stereo phase conversion does not stop the PESQ, frequency response, FFT
        ' or sweep conversions that follow.
        If ConvertMt8855ToUiStereoPhaseMeasurementConfiguration( _
                mt8855MeasurementConfiguration.stereoPhaseMeasurementConfiguration, _
                uiMeasurementConfiguration.stereoPhaseMeasurementConfiguration, _
                invalidSettings _
            ) = ConversionStatus.Failed Then
            localStatus = ConversionStatus.Failed
        End If
        ' The stereo phase limits go through their own helper, with the same argument shape as the
        ' level limits.
        If ConvertMt8855ToUiStereoPhaseMeasurementLimits( _
                mt8855MeasurementConfiguration.stereoPhaseMeasurementLimits, _
                uiMeasurementConfiguration.stereoPhaseMeasurementLimits, _
                invalidSettings _
            ) = ConversionStatus.Failed Then
            localStatus = ConversionStatus.Failed
        End If

        '==========================================
        'Convert the PESQ measurement config:
        uiMeasurementConfiguration.pesqMeasurementEnabled = mt8855MeasurementConfiguration.pesqMeasurementEnabled
        ' The PESQ settings are converted here. The score formatting that appears in the UI
        ' results happens separately, in the PESQ result converter.
        If ConvertMt8855ToUiPesqMeasurementConfiguration( _
                mt8855MeasurementConfiguration.pesqMeasurementConfiguration, _
                uiMeasurementConfiguration.pesqMeasurementConfiguration, _
                invalidSettings _
            ) = ConversionStatus.Failed Then
            localStatus = ConversionStatus.Failed
        End If
        ' The PESQ limits are converted after the settings, like every other measurement that has
        ' limits.
        If ConvertMt8855ToUiPesqMeasurementLimits( _
                mt8855MeasurementConfiguration.pesqMeasurementLimits, _
                uiMeasurementConfiguration.pesqMeasurementLimits, _
                invalidSettings _
            ) = ConversionStatus.Failed Then
            localStatus = ConversionStatus.Failed
        End If

        '==========================================
        'Convert the Frequency Response measurement config:
        uiMeasurementConfiguration.frequencyResponseMeasurementEnabled = mt8855MeasurementConfiguration.frequencyResponseMeasurementEnabled
        ' Frequency response has both settings and limits, unlike the FFT and sweep measurements
        ' further down.
        If ConvertMt8855ToUiFrequencyResponseMeasurementConfiguration( _
                mt8855MeasurementConfiguration.frequencyResponseMeasurementConfiguration, _
                uiMeasurementConfiguration.frequencyResponseMeasurementConfiguration, _
                invalidSettings _
            ) = ConversionStatus.Failed Then
            localStatus = ConversionStatus.Failed
        End If
        ' This is the last limits conversion. The remaining three measurement kinds convert only
        ' their settings.
        If ConvertMt8855ToUiFrequencyResponseMeasurementLimits( _
                mt8855MeasurementConfiguration.frequencyResponseMeasurementLimits, _
                uiMeasurementConfiguration.frequencyResponseMeasurementLimits, _
                invalidSettings _
            ) = ConversionStatus.Failed Then
            localStatus = ConversionStatus.Failed
        End If

        '==========================================
        'Convert the FFT measurement config:
        uiMeasurementConfiguration.fftMeasurementEnabled = mt8855MeasurementConfiguration.fftMeasurementEnabled
        ' The FFT block has no limits step. Only the enabled flag and the settings pass to the UI
        ' record.
        If ConvertMt8855ToUiFftMeasurementConfiguration( _
                mt8855MeasurementConfiguration.fftMeasurementConfiguration, _
                uiMeasurementConfiguration.fftMeasurementConfiguration, _
                invalidSettings _
            ) = ConversionStatus.Failed Then
            ' The FFT result depends only on the settings helper's status.
            localStatus = ConversionStatus.Failed
        End If

        '==========================================
        'Convert the THD+N vs. Frequency measurement config
        uiMeasurementConfiguration.thdPlusNvsFrequencyMeasurementEnabled = mt8855MeasurementConfiguration.thdPlusNvsFrequencyMeasurementEnabled
        ' The THD+N vs. Frequency sweep converts its enabled flag and settings only, with no
        ' limits helper.
        If ConvertMt8855ToUiThdPlusNvsFrequencyMeasurementConfiguration( _
                mt8855MeasurementConfiguration.thdPlusNvsFrequencyMeasurementConfiguration, _
                uiMeasurementConfiguration.thdPlusNvsFrequencyMeasurementConfiguration, _
                invalidSettings _
            ) = ConversionStatus.Failed Then
            localStatus = ConversionStatus.Failed
        End If

        '==========================================
        'Convert the THD+N vs. Level measurement config
        uiMeasurementConfiguration.thdPlusNvsLevelMeasurementEnabled = mt8855MeasurementConfiguration.thdPlusNvsLevelMeasurementEnabled
        ' The THD+N vs. Level sweep mirrors the frequency sweep, and it is the last conversion
        ' that can change the status.
        If ConvertMt8855ToUiThdPlusNvsLevelMeasurementConfiguration( _
                mt8855MeasurementConfiguration.thdPlusNvsLevelMeasurementConfiguration, _
                uiMeasurementConfiguration.thdPlusNvsLevelMeasurementConfiguration, _
                invalidSettings _
            ) = ConversionStatus.Failed Then
            localStatus = ConversionStatus.Failed
        End If

        ' Success here means that none of the helpers returned Failed.
        Return localStatus
    End Function

#End Region

#Region " Measurement Result Functions "

    ''' <summary>
    ''' Converts the MT8855 named 'mt8855FFTMeasurementResult' to UI based type named 'uiFFTMeasurementResult'.
    ''' </summary>
    ''' <param name="mt8855FFTMeasurementResult">The source type value to be converted.</param>
    ''' <param name="uiFFTMeasurementResult">The destination type value to be converted.</param>
    ''' <returns>Conversion status code.</returns>
    ''' <remarks></remarks>
    Public Shared Function Mt8855ToUiFFTMeasurementResult( _
            ByVal mt8855FFTMeasurementResult As FftMeasurementResult, _
            ByRef uiFFTMeasurementResult As UserInterfaceBase.FftMeasurementResult _
        ) As ConversionStatus

        ' The point count is copied first because the ReDim statements below read it from the
        ' destination record rather than the source.
        uiFFTMeasurementResult.numberOfPoints = mt8855FFTMeasurementResult.numberOfPoints
        ' The sampling frequency and the stereo flag are copied as-is and are not used to size or
        ' filter the arrays.
        uiFFTMeasurementResult.samplingFrequency = mt8855FFTMeasurementResult.samplingFrequency
        uiFFTMeasurementResult.stereo = mt8855FFTMeasurementResult.stereo

        ' ReDim without Preserve discards any array already in the destination. An upper bound of
        ' numberOfPoints - 1 gives exactly numberOfPoints elements: 1024 points gives indices 0 to
        ' 1023, and 0 points gives an upper bound of -1, which produces empty arrays and skips the
        ' loop.
        ReDim uiFFTMeasurementResult.frequencyPoints(uiFFTMeasurementResult.numberOfPoints - 1)
        ReDim uiFFTMeasurementResult.leftChannelResults(uiFFTMeasurementResult.numberOfPoints - 1)
        ' The right-channel array is allocated even when stereo is false, so all three arrays
        ' always have the same length as the point count.
        ReDim uiFFTMeasurementResult.rightChannelResults(uiFFTMeasurementResult.numberOfPoints - 1)
        ' The loop bound comes from the source count. Each source array must hold at least
        ' numberOfPoints elements, or an IndexOutOfRangeException is thrown partway through the
        ' copy.
        For i As Integer = 0 To (mt8855FFTMeasurementResult.numberOfPoints - 1)
            ' The destination receives new arrays filled element by element. The UI record does
            ' not share the source's array objects.
            uiFFTMeasurementResult.frequencyPoints(i) = mt8855FFTMeasurementResult.frequencyPoints(i)
            uiFFTMeasurementResult.leftChannelResults(i) = mt8855FFTMeasurementResult.leftChannelResults(i)
            uiFFTMeasurementResult.rightChannelResults(i) = mt8855FFTMeasurementResult.rightChannelResults(i)
        Next

        ' Success is returned unconditionally. The point data is not checked in any way.
        Return ConversionStatus.Success
    End Function

    ''' <summary>
    ''' Converts the MT8855 named 'mt8855LevelMeasurementResult' to UI based type named 'uiLevelMeasurementResult'.
    ''' </summary>
    ''' <param name="mt8855LevelMeasurementResult">The source type value to be converted.</param>
    ''' <param name="uiLevelMeasurementResult">The destination type value to be converted.</param>
    ''' <returns>Conversion status code.</returns>
    ''' <remarks></remarks>
    Public Shared Function Mt8855ToUiLevelMeasurementResult( _
            ByVal mt8855LevelMeasurementResult As LevelMeasurementResult, _
            ByRef uiLevelMeasurementResult As UserInterfaceBase.LevelMeasurementResult _
        ) As ConversionStatus

        ' The enabled flag, stereo flag and averaging fields are copied unchanged. No derived
        ' value depends on them here.
        uiLevelMeasurementResult.enabled = mt8855LevelMeasurementResult.enabled
        uiLevelMeasurementResult.stereo = mt8855LevelMeasurementResult.stereo
        uiLevelMeasurementResult.avgComplete = mt8855LevelMeasurementResult.avgComplete
        uiLevelMeasurementResult.avgCount = mt8855LevelMeasurementResult.avgCount
        uiLevelMeasurementResult.avgSize = mt8855LevelMeasurementResult.avgSize
        ' The reference frequency helper gets the source value plus the destination's units field
        ' and value field, in that order. Its returned status, if any, is not checked.
        ConvertMt8855ToUiMeasurementFrequency(mt8855LevelMeasurementResult.referenceResultFrequency, uiLevelMeasurementResult.referenceResultFrequencyUnits, uiLevelMeasurementResult.referenceResultFrequency)
        'Relative1
        uiLevelMeasurementResult.relative1ResultEnabled = mt8855LevelMeasurementResult.relative1ResultEnabled
        ' Each relative slot copies its enabled flag and then converts its frequency. The
        ' frequency is converted even when the slot is disabled.
        ConvertMt8855ToUiMeasurementFrequency(mt8855LevelMeasurementResult.relative1ResultFrequency, uiLevelMeasurementResult.relative1ResultFrequencyUnits, uiLevelMeasurementResult.relative1ResultFrequency)
        'Relative2
        uiLevelMeasurementResult.relative2ResultEnabled = mt8855LevelMeasurementResult.relative2ResultEnabled
        ConvertMt8855ToUiMeasurementFrequency(mt8855LevelMeasurementResult.relative2ResultFrequency, uiLevelMeasurementResult.relative2ResultFrequencyUnits, uiLevelMeasurementResult.relative2ResultFrequency)
        'Relative3
        uiLevelMeasurementResult.relative3ResultEnabled = mt8855LevelMeasurementResult.relative3ResultEnabled
        ConvertMt8855ToUiMeasurementFrequency(mt8855LevelMeasurementResult.relative3ResultFrequency, uiLevelMeasurementResult.relative3ResultFrequencyUnits, uiLevelMeasurementResult.relative3ResultFrequency)
        'Relative4
        uiLevelMeasurementResult.relative4ResultEnabled = mt8855LevelMeasurementResult.relative4ResultEnabled
        ' Four relative slots, numbered 1 to 4, are handled identically. Adding a slot means
        ' adding both a flag line and a frequency line.
        ConvertMt8855ToUiMeasurementFrequency(mt8855LevelMeasurementResult.relative4ResultFrequency, uiLevelMeasurementResult.relative4ResultFrequencyUnits, uiLevelMeasurementResult.relative4ResultFrequency)

        'Left Reference
        ConvertMt8855ToUiMeasurementLevel(mt8855LevelMeasurementResult.leftChannelReferenceResult, mt8855LevelMeasurementResult.resultUnits, uiLevelMeasurementResult.leftChannelReferenceResult, uiLevelMeasurementResult.leftChannelReferenceResultUnits)
        ' The reference reading above goes through the level helper, which takes the single source
        ' resultUnits and fills both a value and a units field on the destination. The relative
        ' readings below go through the dB helper with no units argument.
        uiLevelMeasurementResult.leftChannelReferenceLimitCheckStatus = mt8855LevelMeasurementResult.leftChannelReferenceLimitCheckStatus
        'Left Relative 1
        ConvertMt8855ToUiMeasurementdB(mt8855LevelMeasurementResult.leftChannelRelative1Result, uiLevelMeasurementResult.leftChannelRelative1Result)
        ' Each relative result is converted as dB and followed by its own limit status, copied
        ' without change.
        uiLevelMeasurementResult.leftChannelRelative1LimitCheckStatus = mt8855LevelMeasurementResult.leftChannelRelative1LimitCheckStatus
        'Left Relative 2
        ConvertMt8855ToUiMeasurementdB(mt8855LevelMeasurementResult.leftChannelRelative2Result, uiLevelMeasurementResult.leftChannelRelative2Result)
        uiLevelMeasurementResult.leftChannelRelative2LimitCheckStatus = mt8855LevelMeasurementResult.leftChannelRelative2LimitCheckStatus
        'Left Relative 3
        ConvertMt8855ToUiMeasurementdB(mt8855LevelMeasurementResult.leftChannelRelative3Result, uiLevelMeasurementResult.leftChannelRelative3Result)
        uiLevelMeasurementResult.leftChannelRelative3LimitCheckStatus = mt8855LevelMeasurementResult.leftChannelRelative3LimitCheckStatus
        'Left Relative 4
        ConvertMt8855ToUiMeasurementdB(mt8855LevelMeasurementResult.leftChannelRelative4Result, uiLevelMeasurementResult.leftChannelRelative4Result)
        uiLevelMeasurementResult.leftChannelRelative4LimitCheckStatus = mt8855LevelMeasurementResult.leftChannelRelative4LimitCheckStatus

        'Right Reference
        ConvertMt8855ToUiMeasurementLevel(mt8855LevelMeasurementResult.rightChannelReferenceResult, mt8855LevelMeasurementResult.resultUnits, uiLevelMeasurementResult.rightChannelReferenceResult, uiLevelMeasurementResult.rightChannelReferenceResultUnits)
        ' The right reference uses the same source resultUnits as the left, so both channels'
        ' reference readings start from one unit setting.
        uiLevelMeasurementResult.rightChannelReferenceLimitCheckStatus = mt8855LevelMeasurementResult.rightChannelReferenceLimitCheckStatus
        'Right Relative 1
        ConvertMt8855ToUiMeasurementdB(mt8855LevelMeasurementResult.rightChannelRelative1Result, uiLevelMeasurementResult.rightChannelRelative1Result)
        ' The right relative results repeat the left-channel sequence, one dB conversion and one
        ' status copy per slot.
        uiLevelMeasurementResult.rightChannelRelative1LimitCheckStatus = mt8855LevelMeasurementResult.rightChannelRelative1LimitCheckStatus
        'Right Relative 2
        ConvertMt8855ToUiMeasurementdB(mt8855LevelMeasurementResult.rightChannelRelative2Result, uiLevelMeasurementResult.rightChannelRelative2Result)
        uiLevelMeasurementResult.rightChannelRelative2LimitCheckStatus = mt8855LevelMeasurementResult.rightChannelRelative2LimitCheckStatus
        'Right Relative 3
        ConvertMt8855ToUiMeasurementdB(mt8855LevelMeasurementResult.rightChannelRelative3Result, uiLevelMeasurementResult.rightChannelRelative3Result)
        uiLevelMeasurementResult.rightChannelRelative3LimitCheckStatus = mt8855LevelMeasurementResult.rightChannelRelative3LimitCheckStatus
        'Right Relative 4
        ConvertMt8855ToUiMeasurementdB(mt8855LevelMeasurementResult.rightChannelRelative4Result, uiLevelMeasurementResult.rightChannelRelative4Result)
        uiLevelMeasurementResult.rightChannelRelative4LimitCheckStatus = mt8855LevelMeasurementResult.rightChannelRelative4LimitCheckStatus

        ' None of the helper results above are inspected, so this converter always reports
        ' Success.
        Return ConversionStatus.Success
    End Function

    ''' <summary>
    ''' Converts the MT8855 named 'mt8855ThdMeasurementResult' to UI based type named 'uiThdMeasurementResult'.
    ''' </summary>
    ''' <param name="mt8855ThdMeasurementResult">The source type value to be converted.</param>
    ''' <param name="uiThdMeasurementResult">The destination type value to be converted.</param>
    ''' <returns>Conversion status code.</returns>
    ''' <remarks></remarks>
    Public Shared Function Mt8855ToUiThdMeasurementResult( _
            ByVal mt8855ThdMeasurementResult As ThdMeasurementResult, _
            ByRef uiThdMeasurementResult As UserInterfaceBase.ThdMeasurementResult _
        ) As ConversionStatus

        ' The flags and averaging counters pass through unchanged before the readings are
        ' converted.
        uiThdMeasurementResult.enabled = mt8855ThdMeasurementResult.enabled
        uiThdMeasurementResult.stereo = mt8855ThdMeasurementResult.stereo
        uiThdMeasurementResult.avgComplete = mt8855ThdMeasurementResult.avgComplete
        uiThdMeasurementResult.avgCount = mt8855ThdMeasurementResult.avgCount
        uiThdMeasurementResult.avgSize = mt8855ThdMeasurementResult.avgSize
        ' The units are copied before the branch because the branch tests the destination's field,
        ' which equals the source's value only after this assignment.
        uiThdMeasurementResult.resultUnits = mt8855ThdMeasurementResult.resultUnits
        ' A units value of DB sends both channels through the dB helper. Any other value, for
        ' example percent, sends both through the percent helper. The two channels never take
        ' different paths.
        If uiThdMeasurementResult.resultUnits = ThdMeasurementResultUnits.DB Then
            ConvertMt8855ToUiMeasurementdB(mt8855ThdMeasurementResult.leftChannelResult, uiThdMeasurementResult.leftChannelResult)
            ConvertMt8855ToUiMeasurementdB(mt8855ThdMeasurementResult.rightChannelResult, uiThdMeasurementResult.rightChannelResult)
        Else
            ConvertMt8855ToUiMeasurementPercent(mt8855ThdMeasurementResult.leftChannelResult, uiThdMeasurementResult.leftChannelResult)
            ConvertMt8855ToUiMeasurementPercent(mt8855ThdMeasurementResult.rightChannelResult, uiThdMeasurementResult.rightChannelResult)
        End If
        ' The limit statuses are copied after conversion and do not depend on the chosen units.
        uiThdMeasurementResult.leftChannelLimitCheckStatus = mt8855ThdMeasurementResult.leftChannelLimitCheckStatus
        uiThdMeasurementResult.rightChannelLimitCheckStatus = mt8855ThdMeasurementResult.rightChannelLimitCheckStatus

        ' The THD converter always returns Success, whatever units were chosen.
        Return ConversionStatus.Success
    End Function

    ''' <summary>
    ''' Converts the MT8855 named 'mt8855ThdPlusNMeasurementResult' to UI based type named 'uiThdPlusNMeasurementResult'.
    ''' </summary>
    ''' <param name="mt8855ThdPlusNMeasurementResult">The source type value to be converted.</param>
    ''' <param name="uiThdPlusNMeasurementResult">The destination type value to be converted.</param>
    ''' <returns>Conversion status code.</returns>
    ''' <remarks></remarks>
    Public Shared Function Mt8855ToUiThdPlusNMeasurementResult( _
            ByVal mt8855ThdPlusNMeasurementResult As ThdPlusNMeasurementResult, _
            ByRef uiThdPlusNMeasurementResult As UserInterfaceBase.ThdPlusNMeasurementResult _
        ) As ConversionStatus

        ' THD+N results carry the same set of scalar fields as THD and copy them in the same
        ' order.
        uiThdPlusNMeasurementResult.enabled = mt8855ThdPlusNMeasurementResult.enabled
        uiThdPlusNMeasurementResult.stereo = mt8855ThdPlusNMeasurementResult.stereo
        uiThdPlusNMeasurementResult.avgComplete = mt8855ThdPlusNMeasurementResult.avgComplete
        uiThdPlusNMeasurementResult.avgCount = mt8855ThdPlusNMeasurementResult.avgCount
        uiThdPlusNMeasurementResult.avgSize = mt8855ThdPlusNMeasurementResult.avgSize
        ' As in the THD converter, the units must be set before the test below reads them from the
        ' destination.
        uiThdPlusNMeasurementResult.resultUnits = mt8855ThdPlusNMeasurementResult.resultUnits
        ' The THD+N units are compared against the same ThdMeasurementResultUnits enumeration used
        ' for THD, so DB selects dB conversion and every other value selects percent.
        If uiThdPlusNMeasurementResult.resultUnits = ThdMeasurementResultUnits.DB Then
            ConvertMt8855ToUiMeasurementdB(mt8855ThdPlusNMeasurementResult.leftChannelResult, uiThdPlusNMeasurementResult.leftChannelResult)
            ConvertMt8855ToUiMeasurementdB(mt8855ThdPlusNMeasurementResult.rightChannelResult, uiThdPlusNMeasurementResult.rightChannelResult)
        Else
            ConvertMt8855ToUiMeasurementPercent(mt8855ThdPlusNMeasurementResult.leftChannelResult, uiThdPlusNMeasurementResult.leftChannelResult)
            ConvertMt8855ToUiMeasurementPercent(mt8855ThdPlusNMeasurementResult.rightChannelResult, uiThdPlusNMeasurementResult.rightChannelResult)
        End If
        ' The limit status is copied per channel, independently of the units branch.
        uiThdPlusNMeasurementResult.leftChannelLimitCheckStatus = mt8855ThdPlusNMeasurementResult.leftChannelLimitCheckStatus
        uiThdPlusNMeasurementResult.rightChannelLimitCheckStatus = mt8855ThdPlusNMeasurementResult.rightChannelLimitCheckStatus

        ' The THD+N converter always returns Success.
        Return ConversionStatus.Success
    End Function


    ''' <summary>
    ''' Converts the MT8855 named 'mt8855SinadMeasurementResult' to UI based type named 'uiSinadMeasurementResult'.
    ''' </summary>
    ''' <param name="mt8855SinadMeasurementResult">The source type value to be converted.</param>
    ''' <param name="uiSinadMeasurementResult">The destination type value to be converted.</param>
    ''' <returns>Conversion status code.</returns>
    ''' <remarks></remarks>
    Public Shared Function Mt8855ToUiSinadMeasurementResult( _
            ByVal mt8855SinadMeasurementResult As SinadMeasurementResult, _
            ByRef uiSinadMeasurementResult As UserInterfaceBase.SinadMeasurementResult _
        ) As ConversionStatus

        ' SINAD results carry enabled, stereo and averaging fields, copied as-is.
        uiSinadMeasurementResult.enabled = mt8855SinadMeasurementResult.enabled
        uiSinadMeasurementResult.stereo = mt8855SinadMeasurementResult.stereo
        uiSinadMeasurementResult.avgComplete = mt8855SinadMeasurementResult.avgComplete
        uiSinadMeasurementResult.avgCount = mt8855SinadMeasurementResult.avgCount
        uiSinadMeasurementResult.avgSize = mt8855SinadMeasurementResult.avgSize
        ' SINAD readings always go through the dB helper. There is no units field and no branch.
        ConvertMt8855ToUiMeasurementdB(mt8855SinadMeasurementResult.leftChannelResult, uiSinadMeasurementResult.leftChannelResult)
        uiSinadMeasurementResult.leftChannelLimitCheckStatus = mt8855SinadMeasurementResult.leftChannelLimitCheckStatus
        ' The right channel is converted even when the stereo flag copied above is false.
        ConvertMt8855ToUiMeasurementdB(mt8855SinadMeasurementResult.rightChannelResult, uiSinadMeasurementResult.rightChannelResult)
        uiSinadMeasurementResult.rightChannelLimitCheckStatus = mt8855SinadMeasurementResult.rightChannelLimitCheckStatus

        ' The SINAD converter always returns Success.
        Return ConversionStatus.Success
    End Function

    ''' <summary>
    ''' Converts the MT8855 named 'mt8855StereoSeparationMeasurementResult' to UI based type named 'uiStereoSeparationMeasurementResult'.
    ''' </summary>
    ''' <param name="mt8855StereoSeparationMeasurementResult">The source type value to be converted.</param>
    ''' <param name="uiStereoSeparationMeasurementResult">The destination type value to be converted.</param>
    ''' <returns>Conversion status code.</returns>
    ''' <remarks></remarks>
    Public Shared Function Mt8855ToUiStereoSeparationMeasurementResult( _
            ByVal mt8855StereoSeparationMeasurementResult As StereoSeparationMeasurementResult, _
            ByRef uiStereoSeparationMeasurementResult As UserInterfaceBase.StereoSeparationMeasurementResult _
        ) As ConversionStatus

        ' Stereo separation has one combined result rather than per-channel results, and no stereo
        ' flag is copied.
        uiStereoSeparationMeasurementResult.enabled = mt8855StereoSeparationMeasurementResult.enabled
        uiStereoSeparationMeasurementResult.avgComplete = mt8855StereoSeparationMeasurementResult.avgComplete
        uiStereoSeparationMeasurementResult.avgCount = mt8855StereoSeparationMeasurementResult.avgCount
        uiStereoSeparationMeasurementResult.avgSize = mt8855StereoSeparationMeasurementResult.avgSize
        ' The single separation reading is converted as dB.
        ConvertMt8855ToUiMeasurementdB(mt8855StereoSeparationMeasurementResult.result, uiStereoSeparationMeasurementResult.result)
        ' One limit status matches the single result.
        uiStereoSeparationMeasurementResult.limitCheckStatus = mt8855StereoSeparationMeasurementResult.limitCheckStatus

        ' The stereo separation converter always returns Success.
        Return ConversionStatus.Success
    End Function

    ''' <summary>
    ''' Converts the MT8855 named 'mt8855PesqMeasurementResult' to UI based type named 'uiPesqMeasurementResult'.
    ''' </summary>
    ''' <param name="mt8855PesqMeasurementResult">The source type value to be converted.</param>
    ''' <param name="uiPesqMeasurementResult">The destination type value to be converted.</param>
    ''' <returns>Conversion status code.</returns>
    ''' <remarks></remarks>
    Public Shared Function Mt8855ToUiPesqMeasurementResult( _
            ByVal mt8855PesqMeasurementResult As PesqMeasurementResult, _
            ByRef uiPesqMeasurementResult As UserInterfaceBase.PesqMeasurementResult _
        ) As ConversionStatus

        ' The PESQ status and the two-speaker flag are copied unchanged. Nothing below branches on
        ' them.
        uiPesqMeasurementResult.enabled = mt8855PesqMeasurementResult.enabled
        uiPesqMeasurementResult.status = mt8855PesqMeasurementResult.status
        uiPesqMeasurementResult.twoSpeakers = mt8855PesqMeasurementResult.twoSpeakers
        'Average
        uiPesqMeasurementResult.avgComplete = mt8855PesqMeasurementResult.avgComplete
        ' The averaging counters are copied as-is, as in the other result converters.
        uiPesqMeasurementResult.avgCount = mt8855PesqMeasurementResult.avgCount
        uiPesqMeasurementResult.avgSize = mt8855PesqMeasurementResult.avgSize
        'Limit check
        uiPesqMeasurementResult.limitCheckTarget = mt8855PesqMeasurementResult.limitCheckTarget
        'Left PESQ and MOS
        uiPesqMeasurementResult.leftChannelPesqScore = String.Format("{0:F2}", mt8855PesqMeasurementResult.leftChannelPesqScore)
        ' The PESQ and MOS scores become text through the F2 format, which rounds to two decimals:
        ' 3.456 becomes "3.46" and 2 becomes "2.00". String.Format without a provider uses the
        ' current culture, so the decimal separator can be a comma, as in "3,46".
        uiPesqMeasurementResult.leftChannelMosScore = String.Format("{0:F2}", mt8855PesqMeasurementResult.leftChannelMosScore)
        ' The limit status is copied directly. It is not recomputed from the formatted strings.
        uiPesqMeasurementResult.leftChannelLimitCheckStatus = mt8855PesqMeasurementResult.leftChannelLimitCheckStatus
        'Right PESQ and MOS
        uiPesqMeasurementResult.rightChannelPesqScore = String.Format("{0:F2}", mt8855PesqMeasurementResult.rightChannelPesqScore)
        ' The right-channel scores use the same F2 format, so left and right text line up in
        ' precision.
        uiPesqMeasurementResult.rightChannelMosScore = String.Format("{0:F2}", mt8855PesqMeasurementResult.rightChannelMosScore)
        uiPesqMeasurementResult.rightChannelLimitCheckStatus = mt8855PesqMeasurementResult.rightChannelLimitCheckStatus

        ' The PESQ converter always returns Success.
        Return ConversionStatus.Success
    End Function

#End Region

#Region " Sweep Measurement Result Functions "

    ''' <summary>
    ''' Converts the MT8855 named 'mt8855ThdPlusNvsFrequencyMeasurementResult' to UI based type named 'uiTHDPlusNvsFrequencyMeasurementResult'.
    ''' </summary>
    ''' <param name="mt8855THDPlusNvsFrequencyMeasurementResult">The source type value to be converted.</param>
    ''' <param name="uiTHDPlusNvsFrequencyMeasurementResult">The destination type value to be converted.</param>
    ''' <returns>Conversion status code.</returns>
    ''' <remarks></remarks>
    Public Shared Function Mt8855ToUiThdPlusNvsFrequencyMeasurementResult( _
            ByVal mt8855THDPlusNvsFrequencyMeasurementResult As ThdPlusNvsFrequencyMeasurementResult, _
            ByRef uiTHDPlusNvsFrequencyMeasurementResult As UserInterfaceBase.ThdPlusNvsFrequencyMeasurementResult _
        ) As ConversionStatus

        ' The sweep header fields are copied as-is before the arrays are built.
        uiTHDPlusNvsFrequencyMeasurementResult.enabled = mt8855THDPlusNvsFrequencyMeasurementResult.enabled
        uiTHDPlusNvsFrequencyMeasurementResult.stereo = mt8855THDPlusNvsFrequencyMeasurementResult.stereo
        uiTHDPlusNvsFrequencyMeasurementResult.avgComplete = mt8855THDPlusNvsFrequencyMeasurementResult.avgComplete
        uiTHDPlusNvsFrequencyMeasurementResult.avgCount = mt8855THDPlusNvsFrequencyMeasurementResult.avgCount
        uiTHDPlusNvsFrequencyMeasurementResult.avgSize = mt8855THDPlusNvsFrequencyMeasurementResult.avgSize
        ' The point count is carried over so that the UI record's count matches the array lengths
        ' produced below.
        uiTHDPlusNvsFrequencyMeasurementResult.NumberOfPoints = mt8855THDPlusNvsFrequencyMeasurementResult.NumberOfPoints
        ' The total step count is copied but not used for sizing. With 4 points of 20 steps, the
        ' arrays hold 4 entries.
        uiTHDPlusNvsFrequencyMeasurementResult.totalNumberOfSteps = mt8855THDPlusNvsFrequencyMeasurementResult.TotalNumberOfSteps
        ' ReDim without Preserve replaces any previous arrays. NumberOfPoints - 1 as the upper
        ' bound yields NumberOfPoints elements, and 0 points yields empty arrays.
        ReDim uiTHDPlusNvsFrequencyMeasurementResult.leftChannelResults(mt8855THDPlusNvsFrequencyMeasurementResult.NumberOfPoints - 1)
        ReDim uiTHDPlusNvsFrequencyMeasurementResult.rightChannelResults(mt8855THDPlusNvsFrequencyMeasurementResult.NumberOfPoints - 1)
        ReDim uiTHDPlusNvsFrequencyMeasurementResult.frequencyValues(mt8855THDPlusNvsFrequencyMeasurementResult.NumberOfPoints - 1)
        ' Each source array read here must hold at least NumberOfPoints entries, or the copy
        ' throws partway through.
        For i As Int32 = 0 To (mt8855THDPlusNvsFrequencyMeasurementResult.NumberOfPoints - 1)
            uiTHDPlusNvsFrequencyMeasurementResult.leftChannelResults(i) = mt8855THDPlusNvsFrequencyMeasurementResult.leftChannelResults(i)
            uiTHDPlusNvsFrequencyMeasurementResult.rightChannelResults(i) = mt8855THDPlusNvsFrequencyMeasurementResult.rightChannelResults(i)
            ' The source frequencyPoints array feeds the destination's frequencyValues array,
            ' whose name differs.
            uiTHDPlusNvsFrequencyMeasurementResult.frequencyValues(i) = mt8855THDPlusNvsFrequencyMeasurementResult.frequencyPoints(i)
        Next

    End Function

    ''' <summary>
    ''' Converts the MT8855 named 'mt8855ThdPlusNvsLevelMeasurementResult' to UI based type named 'uiTHDPlusNvsLevelMeasurementResult'.
    ''' </summary>
    ''' <param name="mt8855THDPlusNvsLevelMeasurementResult">The source type value to be converted.</param>
    ''' <param name="uiTHDPlusNvsLevelMeasurementResult">The destination type value to be converted.</param>
    ''' <returns>Conversion status code.</returns>
    ''' <remarks></remarks>
    Public Shared Function Mt8855ToUiThdPlusNvsLevelMeasurementResult( _
            ByVal mt8855THDPlusNvsLevelMeasurementResult As ThdPlusNvsLevelMeasurementResult, _
            ByRef uiTHDPlusNvsLevelMeasurementResult As UserInterfaceBase.ThdPlusNvsLevelMeasurementResult _
        ) As ConversionStatus

        ' The level sweep copies the same header fields as the frequency sweep.
        uiTHDPlusNvsLevelMeasurementResult.enabled = mt8855THDPlusNvsLevelMeasurementResult.enabled
        uiTHDPlusNvsLevelMeasurementResult.stereo = mt8855THDPlusNvsLevelMeasurementResult.stereo
        uiTHDPlusNvsLevelMeasurementResult.avgComplete = mt8855THDPlusNvsLevelMeasurementResult.avgComplete
        uiTHDPlusNvsLevelMeasurementResult.avgCount = mt8855THDPlusNvsLevelMeasurementResult.avgCount
        uiTHDPlusNvsLevelMeasurementResult.avgSize = mt8855THDPlusNvsLevelMeasurementResult.avgSize
        ' The point count again drives the array sizes, taken from the source record.
        uiTHDPlusNvsLevelMeasurementResult.NumberOfPoints = mt8855THDPlusNvsLevelMeasurementResult.NumberOfPoints
        ' The total step count is copied alongside, unused for sizing, as in the frequency sweep.
        uiTHDPlusNvsLevelMeasurementResult.totalNumberOfSteps = mt8855THDPlusNvsLevelMeasurementResult.TotalNumberOfSteps
        ' The three destination arrays are freshly allocated with NumberOfPoints elements each,
        ' discarding earlier contents.
        ReDim uiTHDPlusNvsLevelMeasurementResult.leftChannelResults(mt8855THDPlusNvsLevelMeasurementResult.NumberOfPoints - 1)
        ReDim uiTHDPlusNvsLevelMeasurementResult.rightChannelResults(mt8855THDPlusNvsLevelMeasurementResult.NumberOfPoints - 1)
        ReDim uiTHDPlusNvsLevelMeasurementResult.levelValues(mt8855THDPlusNvsLevelMeasurementResult.NumberOfPoints - 1)
        ' The loop reads the source arrays up to NumberOfPoints - 1, so they must be at least that
        ' long.
        For i As Int32 = 0 To (mt8855THDPlusNvsLevelMeasurementResult.NumberOfPoints - 1)
            uiTHDPlusNvsLevelMeasurementResult.leftChannelResults(i) = mt8855THDPlusNvsLevelMeasurementResult.leftChannelResults(i)
            uiTHDPlusNvsLevelMeasurementResult.rightChannelResults(i) = mt8855THDPlusNvsLevelMeasurementResult.rightChannelResults(i)
            ' Level values are copied into the destination's levelValues array in step order,
            ' index for index with the channel results.
            uiTHDPlusNvsLevelMeasurementResult.levelValues(i) = mt8855THDPlusNvsLevelMeasurementResult.levelValues(i)
        Next

    End Function

#End Region

End Class
