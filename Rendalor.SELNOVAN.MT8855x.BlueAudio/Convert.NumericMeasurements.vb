' Converts audio measurement settings between the text-based user interface structures and the
' numeric instrument structures, with one function per direction for the configuration and the
' limits of THD, THD+N, SINAD, stereo separation, stereo phase and PESQ. Each UI-to-instrument
' function copies flags and choices directly and parses the numeric text fields. Each failed parse
' is recorded in the caller's shared invalidList, so one list can gather errors across several
' calls. Each instrument-to-UI function only copies or formats values, never adds to invalidList
' and always returns Success. The THD and THD+N limit formatters also take the result units, which
' set how many decimals are shown.
Imports Rendalor.SELNOVAN.MT8855x.TestSet.MT8855

Partial Public Class Convert

#Region "Private Methods"

    ''' <summary>
    ''' UI-to-instrument converters read each text field with CType, which parses with the
    ''' current culture. Text that cannot be read falls back to the type's maximum value, is
    ''' added to invalidList under its own SettingsId and makes the status Failed. The
    ''' instrument-side argument is ByRef so the caller receives the writes whether the type is
    ''' a structure or a class.
    ''' </summary>
    Private Shared Function ConvertUiToMt8855ThdMeasurementLimits( ByVal uiThdMeasurementLimits As _
        UserInterfaceBase.ThdMeasurementLimits, ByRef mt8855ThdMeasurementLimits As  _
        MT8855x.TestSet.MT8855.ThdMeasurementLimits, ByRef invalidList As List( Of _
        MT8855x.TestSet.MT8855.InvalidSettingInfo) ) As ConversionStatus

        ' The status starts as Success and is only lowered to Failed inside a Catch, so a call
        ' with no parse errors returns Success.
        Dim result As ConversionStatus
        result = ConversionStatus.Success

        Try
            ' Catch ex As Exception catches any conversion error, not just bad text. An
            ' out-of-range number such as "1e40" overflows Single and ends up in the same fallback
            ' path.
            mt8855ThdMeasurementLimits.upperLimit = CType(uiThdMeasurementLimits.upperLimit, Single)
        Catch ex As Exception
            mt8855ThdMeasurementLimits.upperLimit = Single.MaxValue
            ' invalidList must already be a list here. If it were Nothing, Add would throw inside
            ' the Catch block and the exception would reach the caller instead of a Failed status.
            invalidList.Add(New InvalidSettingInfo(SettingsId.ThdMeasurementLimitsUpperLimit, SettingsStatusCode.InvalidValue, Nothing, Nothing))
            result = ConversionStatus.Failed
        End Try

        Return result
    End Function

    ''' <summary>
    ''' The reverse converter cannot fail. It formats the number with String.Format, which has no
    ''' provider and so uses the current culture, the same culture CType uses in the other
    ''' direction. The text therefore parses back as long as the culture does not change between the
    ''' two calls.
    ''' </summary>
    Private Shared Function ConvertMt8855ToUiThdMeasurementLimits( ByVal mt8855ThdMeasurementLimits As _
        MT8855x.TestSet.MT8855.ThdMeasurementLimits, ByRef uiThdMeasurementLimits As  _
        UserInterfaceBase.ThdMeasurementLimits, ByVal measUnits As MT8855x.TestSet.MT8855. _
        ThdMeasurementResultUnits, ByRef invalidList As List( Of MT8855x.TestSet.MT8855. _
        InvalidSettingInfo) ) As ConversionStatus

        Dim result As ConversionStatus
        result = ConversionStatus.Success

        ' The units choose the precision. Logarithmic values get one decimal and any other unit
        ' gets three, e.g. -40.27 shows as "-40.3" when logarithmic, while 0.0456 shows as "0.046"
        ' otherwise.
        If measUnits = ThdMeasurementResultUnits.Logarithmic Then
            uiThdMeasurementLimits.upperLimit = String.Format( "{0:F1}",  _
                mt8855ThdMeasurementLimits.upperLimit)
        Else
            ' Three decimals means a UI entry of "0.12345" comes back as "0.123" after a round
            ' trip, so digits beyond the third are lost.
            uiThdMeasurementLimits.upperLimit = String.Format( "{0:F3}",  _
                mt8855ThdMeasurementLimits.upperLimit)
        End If

        Return result
    End Function

    ''' <summary>
    ''' The result units and both enable flags are copied without any check. Only averagingNumber is
    ''' parsed, so it is the only source of a Failed result or an invalidList entry from this
    ''' function.
    ''' </summary>
    Private Shared Function ConvertUiToMt8855ThdPlusNMeasurementConfiguration( ByVal  _
        uiThdPlusNMeasurementConfiguration As UserInterfaceBase. ThdPlusNMeasurementConfiguration, _
        ByRef mt8855ThdPlusNMeasurementConfiguration As MT8855x.TestSet.MT8855. _
        ThdPlusNMeasurementConfiguration, ByRef invalidList As List(Of MT8855x.TestSet.MT8855. _
        InvalidSettingInfo)) As ConversionStatus

        Dim result As ConversionStatus
        result = ConversionStatus.Success


        ' resultUnits is assigned straight across with no parsing, so no error entry exists for
        ' it.
        mt8855ThdPlusNMeasurementConfiguration.resultUnits = uiThdPlusNMeasurementConfiguration. _
            resultUnits
        mt8855ThdPlusNMeasurementConfiguration.averagingEnabled = _
            uiThdPlusNMeasurementConfiguration.averagingEnabled
        Try
            ' CType to Byte accepts only text whose value fits 0 to 255. For example, "300"
            ' overflows and "abc" cannot be read, and both land in the Catch with the value 255.
            mt8855ThdPlusNMeasurementConfiguration.averagingNumber = CType( _
                uiThdPlusNMeasurementConfiguration.averagingNumber, Byte)
        Catch ex As Exception
            mt8855ThdPlusNMeasurementConfiguration.averagingNumber = 255
            invalidList.Add(New InvalidSettingInfo(SettingsId.ThdPlusNMeasurementConfigurationAveragingNumber, SettingsStatusCode.InvalidValue, Nothing, Nothing))
            result = ConversionStatus.Failed
        End Try
        ' limitCheckingEnabled is copied after the Try, so it is still written when
        ' averagingNumber fails.
        mt8855ThdPlusNMeasurementConfiguration.limitCheckingEnabled = _
            uiThdPlusNMeasurementConfiguration.limitCheckingEnabled


        Return result
    End Function

    ''' <summary>
    ''' Copies the THD+N configuration back for display and always returns Success. averagingNumber
    ''' becomes plain decimal text with no padding, e.g. 16 becomes "16", and it parses back
    ''' unchanged.
    ''' </summary>
    Private Shared Function ConvertMt8855ToUiThdPlusNMeasurementConfiguration( ByVal  _
        mt8855ThdPlusNMeasurementConfiguration As MT8855x.TestSet.MT8855. _
        ThdPlusNMeasurementConfiguration, ByRef uiThdPlusNMeasurementConfiguration As  _
        UserInterfaceBase.ThdPlusNMeasurementConfiguration, ByRef invalidList As List( Of _
        MT8855x.TestSet.MT8855.InvalidSettingInfo) ) As ConversionStatus

        Dim result As ConversionStatus
        result = ConversionStatus.Success

        uiThdPlusNMeasurementConfiguration.resultUnits = _
            mt8855ThdPlusNMeasurementConfiguration.resultUnits
        uiThdPlusNMeasurementConfiguration.averagingEnabled = _
            mt8855ThdPlusNMeasurementConfiguration.averagingEnabled
        uiThdPlusNMeasurementConfiguration.averagingNumber = _
            mt8855ThdPlusNMeasurementConfiguration.averagingNumber.ToString
        uiThdPlusNMeasurementConfiguration.limitCheckingEnabled = _
            mt8855ThdPlusNMeasurementConfiguration.limitCheckingEnabled

        Return result
    End Function

    ''' <summary>
    ''' The UI side uses the THD limits type rather than a separate THD+N one. However, the
    ''' instrument side and the error entry are specific to THD+N, so a failure is reported under
    ''' the THD+N setting.
    ''' </summary>
    Private Shared Function ConvertUiToMt8855ThdPlusNMeasurementLimits( ByVal  _
        uiThdPlusNMeasurementLimits As UserInterfaceBase. ThdMeasurementLimits, ByRef  _
        mt8855ThdPlusNMeasurementLimits As MT8855x.TestSet.MT8855. ThdPlusNMeasurementLimits, _
        ByRef invalidList As List(Of MT8855x.TestSet.MT8855. InvalidSettingInfo) ) As  _
        ConversionStatus

        Dim result As ConversionStatus
        result = ConversionStatus.Success

        Try
            ' Only upperLimit is converted. A bad entry leaves Single.MaxValue here and adds one
            ' THD+N upper-limit entry to invalidList.
            mt8855ThdPlusNMeasurementLimits.upperLimit = CType( _
                uiThdPlusNMeasurementLimits.upperLimit, Single)
        Catch ex As Exception
            mt8855ThdPlusNMeasurementLimits.upperLimit = Single.MaxValue
            invalidList.Add(New InvalidSettingInfo(SettingsId.ThdPlusNMeasurementLimitsUpperLimit, SettingsStatusCode.InvalidValue, Nothing, Nothing))
            result = ConversionStatus.Failed
        End Try

        Return result
    End Function

    ''' <summary>
    ''' This mirrors the THD formatter, writing into the shared THD limits UI type. The caller
    ''' passes the units separately, so the decimals follow whatever units argument is given.
    ''' </summary>
    Private Shared Function ConvertMt8855ToUiThdPlusNMeasurementLimits( ByVal  _
        mt8855ThdPlusNMeasurementLimits As MT8855x.TestSet.MT8855. ThdPlusNMeasurementLimits, _
        ByRef uiThdPlusNMeasurementLimits As UserInterfaceBase. ThdMeasurementLimits, ByVal  _
        measUnits As MT8855x.TestSet.MT8855. ThdMeasurementResultUnits, ByRef invalidList As  _
        List(Of MT8855x.TestSet.MT8855. InvalidSettingInfo) ) As ConversionStatus

        Dim result As ConversionStatus
        result = ConversionStatus.Success

        ' With logarithmic units a value such as 12.34 becomes "12.3". With other units it becomes
        ' "12.340".
        If measUnits = ThdMeasurementResultUnits.Logarithmic Then
            uiThdPlusNMeasurementLimits.upperLimit = String.Format( "{0:F1}",  _
                mt8855ThdPlusNMeasurementLimits.upperLimit)
        Else
            uiThdPlusNMeasurementLimits.upperLimit = String.Format( "{0:F3}",  _
                mt8855ThdPlusNMeasurementLimits.upperLimit)
        End If

        Return result
    End Function

    ''' <summary>
    ''' The SINAD configuration has no result-units field to copy. The two flags are copied directly
    ''' and averagingNumber is the only parsed field.
    ''' </summary>
    Private Shared Function  _
        ConvertUiToMt8855SinadMeasurementConfiguration( ByVal  _
        uiSinadMeasurementConfiguration As UserInterfaceBase. SinadMeasurementConfiguration, _
        ByRef mt8855SinadMeasurementConfiguration As MT8855x.TestSet.MT8855. _
        SinadMeasurementConfiguration, ByRef invalidList As List(Of MT8855x.TestSet.MT8855. _
        InvalidSettingInfo)) As ConversionStatus

        Dim result As ConversionStatus
        result = ConversionStatus.Success

        mt8855SinadMeasurementConfiguration.averagingEnabled = uiSinadMeasurementConfiguration. _
            averagingEnabled
        Try
            ' Any byte text from "0" to "255" is accepted. Anything else falls back to 255 and
            ' records the SINAD averaging-number setting.
            mt8855SinadMeasurementConfiguration.averagingNumber = CType( _
                uiSinadMeasurementConfiguration.averagingNumber, Byte)
        Catch ex As Exception
            mt8855SinadMeasurementConfiguration.averagingNumber = 255
            invalidList.Add(New InvalidSettingInfo(SettingsId.SinadMeasurementConfigurationAveragingNumber, SettingsStatusCode.InvalidValue, Nothing, Nothing))
            result = ConversionStatus.Failed
        End Try
        mt8855SinadMeasurementConfiguration.limitCheckingEnabled = _
            uiSinadMeasurementConfiguration.limitCheckingEnabled

        Return result
    End Function

    ''' <summary>
    ''' Copies the SINAD configuration to text and flags. Nothing here can fail, so the result is
    ''' always Success.
    ''' </summary>
    Private Shared Function ConvertMt8855ToUiSinadMeasurementConfiguration( ByVal  _
        mt8855SinadMeasurementConfiguration As MT8855x.TestSet.MT8855. SinadMeasurementConfiguration _
        , ByRef uiSinadMeasurementConfiguration As UserInterfaceBase.  _
        SinadMeasurementConfiguration, ByRef invalidList As List(Of MT8855x.TestSet.MT8855. _
        InvalidSettingInfo)) As ConversionStatus

        Dim result As ConversionStatus
        result = ConversionStatus.Success

        uiSinadMeasurementConfiguration.averagingEnabled = _
            mt8855SinadMeasurementConfiguration.averagingEnabled
        ' The Byte is turned into text with ToString, so the UI sees a value from "0" to "255".
        uiSinadMeasurementConfiguration.averagingNumber = _
            mt8855SinadMeasurementConfiguration.averagingNumber.ToString
        uiSinadMeasurementConfiguration.limitCheckingEnabled = _
            mt8855SinadMeasurementConfiguration.limitCheckingEnabled

        Return result
    End Function

    ''' <summary>
    ''' SINAD has only a lower limit. This function parses that single field, and a bad entry is the
    ''' only way it returns Failed.
    ''' </summary>
    Private Shared Function ConvertUiToMt8855SinadMeasurementLimits( ByVal  _
        uiSinadMeasurementLimits As UserInterfaceBase. SinadMeasurementLimits, ByRef  _
        mt8855SinadMeasurementLimits As MT8855x.TestSet.MT8855. SinadMeasurementLimits, ByRef  _
        invalidList As List(Of MT8855x.TestSet.MT8855. InvalidSettingInfo)) As ConversionStatus

        Dim result As ConversionStatus
        result = ConversionStatus.Success

        Try
            mt8855SinadMeasurementLimits.lowerLimit = CType(uiSinadMeasurementLimits.lowerLimit, Single)
        Catch ex As Exception
            ' The fallback is Single.MaxValue even though the field is a lower limit, so after a
            ' failed parse the instrument value is the largest Single rather than an empty or zero
            ' value.
            mt8855SinadMeasurementLimits.lowerLimit = Single.MaxValue
            invalidList.Add(New InvalidSettingInfo(SettingsId.SinadMeasurementLimitsLowerLimit, SettingsStatusCode.InvalidValue, Nothing, Nothing))
            result = ConversionStatus.Failed
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Unlike THD, the SINAD limit formatter has no units parameter and always uses one decimal.
    ''' </summary>
    Private Shared Function ConvertMt8855ToUiSinadMeasurementLimits( ByVal  _
        mt8855SinadMeasurementLimits As MT8855x.TestSet.MT8855. SinadMeasurementLimits, ByRef  _
        uiSinadMeasurementLimits As UserInterfaceBase. SinadMeasurementLimits, ByRef invalidList _
        As List(Of MT8855x.TestSet.MT8855. InvalidSettingInfo)) As ConversionStatus

        Dim result As ConversionStatus
        result = ConversionStatus.Success

        ' One fixed decimal, e.g. 35.06 becomes "35.1". A reading that round-trips through the UI
        ' keeps only that first decimal.
        uiSinadMeasurementLimits.lowerLimit = String.Format("{0:F1}",  _
            mt8855SinadMeasurementLimits.lowerLimit)

        Return result
    End Function

    ''' <summary>
    ''' In addition to the two flags, this converter copies the measured channel directly.
    ''' averagingNumber is again the only parsed field.
    ''' </summary>
    Private Shared Function  _
        ConvertUiToMt8855StereoSeparationMeasurementConfiguration(ByVal  _
        uiStereoSeparationMeasurementConfiguration As UserInterfaceBase. _
        StereoSeparationMeasurementConfiguration, ByRef mt8855StereoSeparationMeasurementConfiguration _
        As MT8855x.TestSet.MT8855. StereoSeparationMeasurementConfiguration, ByRef invalidList As  _
        List(Of MT8855x.TestSet.MT8855. InvalidSettingInfo)) As ConversionStatus

        Dim result As ConversionStatus
        result = ConversionStatus.Success

        ' measuredChannel is assigned without validation, so any value the UI structure holds goes
        ' to the instrument unchanged.
        mt8855StereoSeparationMeasurementConfiguration.measuredChannel = _
            uiStereoSeparationMeasurementConfiguration.measuredChannel
        mt8855StereoSeparationMeasurementConfiguration.averagingEnabled = _
            uiStereoSeparationMeasurementConfiguration.averagingEnabled
        Try
            ' The same byte rule applies: text outside 0 to 255 or unreadable text gives 255 and a
            ' stereo-separation averaging-number entry.
            mt8855StereoSeparationMeasurementConfiguration.averagingNumber = CType( _
                uiStereoSeparationMeasurementConfiguration.averagingNumber, Byte)
        Catch ex As Exception
            mt8855StereoSeparationMeasurementConfiguration.averagingNumber = 255
            invalidList.Add(New InvalidSettingInfo(SettingsId.StereoSeparationMeasurementConfigurationAveragingNumber, SettingsStatusCode.InvalidValue, Nothing, Nothing))
            result = ConversionStatus.Failed
        End Try
        mt8855StereoSeparationMeasurementConfiguration.limitCheckingEnabled = _
            uiStereoSeparationMeasurementConfiguration.limitCheckingEnabled

        Return result
    End Function

    ''' <summary>
    ''' Copies the stereo separation settings back, including the measured channel. It always
    ''' returns Success.
    ''' </summary>
    Private Shared Function ConvertMt8855ToUiStereoSeparationMeasurementConfiguration( ByVal  _
        mt8855StereoSeparationMeasurementConfiguration As MT8855x.TestSet.MT8855. _
        StereoSeparationMeasurementConfiguration, ByRef uiStereoSeparationMeasurementConfiguration _
        As UserInterfaceBase. StereoSeparationMeasurementConfiguration, ByRef invalidList As  _
        List(Of MT8855x.TestSet.MT8855. InvalidSettingInfo)) As ConversionStatus

        Dim result As ConversionStatus
        result = ConversionStatus.Success

        uiStereoSeparationMeasurementConfiguration.measuredChannel = _
            mt8855StereoSeparationMeasurementConfiguration.measuredChannel
        uiStereoSeparationMeasurementConfiguration.averagingEnabled = _
            mt8855StereoSeparationMeasurementConfiguration.averagingEnabled
        ' The averaging count becomes decimal text, so the value 255 written on a failed parse
        ' would be shown as "255".
        uiStereoSeparationMeasurementConfiguration.averagingNumber = _
            mt8855StereoSeparationMeasurementConfiguration.averagingNumber.ToString
        uiStereoSeparationMeasurementConfiguration.limitCheckingEnabled = _
            mt8855StereoSeparationMeasurementConfiguration.limitCheckingEnabled

        Return result
    End Function

    ''' <summary>
    ''' Only the stereo separation lower limit is parsed. A parse failure gives Single.MaxValue and
    ''' a single entry for that setting.
    ''' </summary>
    Private Shared Function  _
        ConvertUiToMt8855StereoSeparationMeasurementLimits(ByVal  _
        uiStereoSeparationMeasurementLimits As UserInterfaceBase. StereoSeparationMeasurementLimits _
        , ByRef mt8855StereoSeparationMeasurementLimits As MT8855x.TestSet.MT8855. _
        StereoSeparationMeasurementLimits, ByRef invalidList As List( Of MT8855x.TestSet.MT8855. _
        InvalidSettingInfo)) As ConversionStatus

        Dim result As ConversionStatus
        result = ConversionStatus.Success

        Try
            ' The text goes through CType to Single, so text such as "20.5" or "-3" is accepted,
            ' and the sign is kept.
            mt8855StereoSeparationMeasurementLimits.lowerLimit = CType( _
                uiStereoSeparationMeasurementLimits.lowerLimit, Single)
        Catch ex As Exception
            mt8855StereoSeparationMeasurementLimits.lowerLimit = Single.MaxValue
            invalidList.Add(New InvalidSettingInfo(SettingsId.StereoSeparationMeasurementLimitsLowerLimit, SettingsStatusCode.InvalidValue, Nothing, Nothing))
            result = ConversionStatus.Failed
        End Try

        Return result
    End Function

    ''' <summary>
    ''' This formatter has no units parameter and always uses one decimal, as the SINAD one does.
    ''' </summary>
    Private Shared Function ConvertMt8855ToUiStereoSeparationMeasurementLimits(ByVal  _
        mt8855StereoSeparationMeasurementLimits As MT8855x.TestSet.MT8855. StereoSeparationMeasurementLimits _
        , ByRef uiStereoSeparationMeasurementLimits As UserInterfaceBase.  _
        StereoSeparationMeasurementLimits, ByRef invalidList As List( Of MT8855x.TestSet.MT8855. _
        InvalidSettingInfo)) As ConversionStatus

        Dim result As ConversionStatus
        result = ConversionStatus.Success

        ' One decimal, e.g. 25.0 shows as "25.0" and 18.46 shows as "18.5".
        uiStereoSeparationMeasurementLimits.lowerLimit = String.Format("{0:F1}",  _
            mt8855StereoSeparationMeasurementLimits.lowerLimit)

        Return result
    End Function

    ''' <summary>
    ''' The stereo phase configuration has only the two flags and the averaging count. The count is
    ''' the only field that can fail.
    ''' </summary>
    Private Shared Function  _
        ConvertUiToMt8855StereoPhaseMeasurementConfiguration( ByVal  _
        uiStereoPhaseMeasurementConfiguration As UserInterfaceBase. StereoPhaseMeasurementConfiguration _
        , ByRef mt8855StereoPhaseMeasurementConfiguration As MT8855x.TestSet.MT8855.  _
        StereoPhaseMeasurementConfiguration, ByRef invalidList As List(Of MT8855x.TestSet.MT8855. _
        InvalidSettingInfo) ) As ConversionStatus

        Dim result As ConversionStatus
        result = ConversionStatus.Success

        mt8855StereoPhaseMeasurementConfiguration.averagingEnabled = _
            uiStereoPhaseMeasurementConfiguration.averagingEnabled
        Try
            ' Bad or out-of-range text gives 255 and records the stereo-phase averaging-number
            ' setting in invalidList.
            mt8855StereoPhaseMeasurementConfiguration.averagingNumber = CType( _
                uiStereoPhaseMeasurementConfiguration.averagingNumber, Byte)
        Catch ex As Exception
            mt8855StereoPhaseMeasurementConfiguration.averagingNumber = 255
            invalidList.Add(New InvalidSettingInfo(SettingsId.StereoPhaseMeasurementConfigurationAveragingNumber, SettingsStatusCode.InvalidValue, Nothing, Nothing))
            result = ConversionStatus.Failed
        End Try
        mt8855StereoPhaseMeasurementConfiguration.limitCheckingEnabled = _
            uiStereoPhaseMeasurementConfiguration.limitCheckingEnabled

        Return result
    End Function

    ''' <summary>
    ''' Copies the stereo phase settings back as flags and decimal text. It always returns Success.
    ''' </summary>
    Private Shared Function ConvertMt8855ToUiStereoPhaseMeasurementConfiguration( ByVal  _
        mt8855StereoPhaseMeasurementConfiguration As MT8855x.TestSet.MT8855.  _
        StereoPhaseMeasurementConfiguration, ByRef uiStereoPhaseMeasurementConfiguration As  _
        UserInterfaceBase. StereoPhaseMeasurementConfiguration, ByRef invalidList As List( Of  _
        MT8855x.TestSet.MT8855. InvalidSettingInfo) ) As ConversionStatus

        Dim result As ConversionStatus
        result = ConversionStatus.Success

        uiStereoPhaseMeasurementConfiguration.averagingEnabled = _
            mt8855StereoPhaseMeasurementConfiguration.averagingEnabled
        uiStereoPhaseMeasurementConfiguration.averagingNumber = _
            mt8855StereoPhaseMeasurementConfiguration.averagingNumber.ToString
        uiStereoPhaseMeasurementConfiguration.limitCheckingEnabled = _
            mt8855StereoPhaseMeasurementConfiguration.limitCheckingEnabled

        Return result
    End Function

    ''' <summary>
    ''' The stereo phase limit is the one whole-number limit in this file. It is parsed as Integer
    ''' rather than Single, so its fallback is Integer.MaxValue.
    ''' </summary>
    Private Shared Function ConvertUiToMt8855StereoPhaseMeasurementLimits( ByVal  _
        uiStereoPhaseMeasurementLimits As UserInterfaceBase. StereoPhaseMeasurementLimits, ByRef  _
        mt8855StereoPhaseMeasurementLimits As MT8855x.TestSet.MT8855. StereoPhaseMeasurementLimits _
        , ByRef invalidList As List(Of MT8855x.TestSet.MT8855. InvalidSettingInfo) ) As  _
        ConversionStatus

        Dim result As ConversionStatus
        result = ConversionStatus.Success

        Try
            ' Text too large for Integer, such as "3000000000", fails the conversion and is caught
            ' like unreadable text.
            mt8855StereoPhaseMeasurementLimits.limit = CType(uiStereoPhaseMeasurementLimits.limit, _
                Integer)
        Catch ex As Exception
            ' Integer.MaxValue is 2147483647. After a failed parse, that number is what the
            ' reverse converter would show.
            mt8855StereoPhaseMeasurementLimits.limit = Integer.MaxValue
            invalidList.Add(New InvalidSettingInfo(SettingsId.StereoPhaseMeasurementLimitsLimit, SettingsStatusCode.InvalidValue, Nothing, Nothing))
            result = ConversionStatus.Failed
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Formats the stereo phase limit with plain ToString and no fixed decimals, because the value
    ''' is an Integer.
    ''' </summary>
    Private Shared Function ConvertMt8855ToUiStereoPhaseMeasurementLimits( ByVal  _
        mt8855StereoPhaseMeasurementLimits As MT8855x.TestSet.MT8855. StereoPhaseMeasurementLimits _
        , ByRef uiStereoPhaseMeasurementLimits As UserInterfaceBase.  _
        StereoPhaseMeasurementLimits, ByRef invalidList As List(Of MT8855x.TestSet.MT8855. _
        InvalidSettingInfo)) As ConversionStatus

        Dim result As ConversionStatus
        result = ConversionStatus.Success

        ' ToString here gives the shortest integer text, e.g. -90 becomes "-90", so it parses back
        ' to the same value.
        uiStereoPhaseMeasurementLimits.limit = mt8855StereoPhaseMeasurementLimits.limit.ToString

        Return result
    End Function

    ''' <summary>
    ''' The PESQ configuration has two parsed fields, delayTime and averagingNumber. Both are tried
    ''' independently, so one call can add two entries to invalidList and still copy every other
    ''' field.
    ''' </summary>
    Private Shared Function ConvertUiToMt8855PesqMeasurementConfiguration(ByVal  _
        uiPesqMeasurementConfiguration As UserInterfaceBase. PesqMeasurementConfiguration, ByRef  _
        mt8855PesqMeasurementConfiguration As MT8855x.TestSet.MT8855.  _
        PesqMeasurementConfiguration, ByRef invalidList As List( Of MT8855x.TestSet.MT8855. _
        InvalidSettingInfo) ) As ConversionStatus

        Dim result As ConversionStatus
        result = ConversionStatus.Success

        ' Both filenames are copied as given, with no check that they are non-empty or that the
        ' files exist.
        mt8855PesqMeasurementConfiguration.referenceFilename = _
            uiPesqMeasurementConfiguration.referenceFilename
        mt8855PesqMeasurementConfiguration.calibrationFilename = _
            uiPesqMeasurementConfiguration.calibrationFilename
        Try
            ' The delay time is parsed as Single. If it fails, the function goes on to the
            ' averaging fields instead of returning early.
            mt8855PesqMeasurementConfiguration.delayTime = CType(uiPesqMeasurementConfiguration. _
                delayTime, Single)
        Catch ex As Exception
            mt8855PesqMeasurementConfiguration.delayTime = Single.MaxValue
            invalidList.Add(New InvalidSettingInfo(SettingsId.PesqMeasurementConfigurationDelayTime, SettingsStatusCode.InvalidValue, Nothing, Nothing))
            result = ConversionStatus.Failed
        End Try
        mt8855PesqMeasurementConfiguration.averagingEnabled = uiPesqMeasurementConfiguration. _
            averagingEnabled
        ' This second Try runs even after a failed delay parse, so each bad PESQ field gets its
        ' own entry.
        Try
            mt8855PesqMeasurementConfiguration.averagingNumber = CType( _
                uiPesqMeasurementConfiguration.averagingNumber, Byte)
        Catch ex As Exception
            mt8855PesqMeasurementConfiguration.averagingNumber = 255
            invalidList.Add(New InvalidSettingInfo(SettingsId.PesqMeasurementConfigurationAveragingNumber, SettingsStatusCode.InvalidValue, Nothing, Nothing))
            result = ConversionStatus.Failed
        End Try
        mt8855PesqMeasurementConfiguration.limitCheckingEnabled = _
            uiPesqMeasurementConfiguration.limitCheckingEnabled

        Return result
    End Function

    ''' <summary>
    ''' Copies the PESQ configuration back, with filenames unchanged, the delay as text and the
    ''' flags as they are. It always returns Success.
    ''' </summary>
    Private Shared Function ConvertMt8855ToUiPesqMeasurementConfiguration( ByVal  _
        mt8855PesqMeasurementConfiguration As MT8855x.TestSet.MT8855.  _
        PesqMeasurementConfiguration, ByRef uiPesqMeasurementConfiguration As  _
        UserInterfaceBase. PesqMeasurementConfiguration, ByRef invalidList As List( Of  _
        MT8855x.TestSet.MT8855. InvalidSettingInfo) ) As ConversionStatus

        Dim result As ConversionStatus
        result = ConversionStatus.Success

        uiPesqMeasurementConfiguration.referenceFilename = _
            mt8855PesqMeasurementConfiguration.referenceFilename
        uiPesqMeasurementConfiguration.calibrationFilename = _
            mt8855PesqMeasurementConfiguration.calibrationFilename
        ' The delay is shown with three decimals, e.g. 0.25 becomes "0.250". Finer values are
        ' rounded in the UI text.
        uiPesqMeasurementConfiguration.delayTime = String.Format( "{0:F3}",  _
            mt8855PesqMeasurementConfiguration.delayTime)
        uiPesqMeasurementConfiguration.averagingEnabled = _
            mt8855PesqMeasurementConfiguration.averagingEnabled
        uiPesqMeasurementConfiguration.averagingNumber = mt8855PesqMeasurementConfiguration. _
            averagingNumber.ToString
        uiPesqMeasurementConfiguration.limitCheckingEnabled = _
            mt8855PesqMeasurementConfiguration.limitCheckingEnabled

        Return result
    End Function

    ''' <summary>
    ''' The PESQ target is copied directly and only lowerLimit is parsed, so a bad lower limit still
    ''' leaves the target set on the instrument side.
    ''' </summary>
    Private Shared Function ConvertUiToMt8855PesqMeasurementLimits(ByVal uiPesqMeasurementLimits As  _
        UserInterfaceBase.PesqMeasurementLimits, ByRef mt8855PesqMeasurementLimits As  _
        MT8855x.TestSet.MT8855.PesqMeasurementLimits, ByRef invalidList As List( Of  _
        MT8855x.TestSet.MT8855.InvalidSettingInfo) ) As ConversionStatus

        Dim result As ConversionStatus
        result = ConversionStatus.Success

        ' target is assigned before the Try, so it is written even when the lower-limit parse
        ' fails.
        mt8855PesqMeasurementLimits.target = uiPesqMeasurementLimits.target
        Try
            ' A failed parse leaves Single.MaxValue as the lower limit and records the PESQ
            ' lower-limit setting.
            mt8855PesqMeasurementLimits.lowerLimit = CType(uiPesqMeasurementLimits.lowerLimit, Single)
        Catch ex As Exception
            mt8855PesqMeasurementLimits.lowerLimit = Single.MaxValue
            invalidList.Add(New InvalidSettingInfo(SettingsId.PesqMeasurementLimitsLowerLimit, SettingsStatusCode.InvalidValue, Nothing, Nothing))
            result = ConversionStatus.Failed
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Copies the PESQ target back unchanged and formats the lower limit. It always returns
    ''' Success.
    ''' </summary>
    Private Shared Function ConvertMt8855ToUiPesqMeasurementLimits( ByVal mt8855PesqMeasurementLimits  _
        As MT8855x.TestSet.MT8855.PesqMeasurementLimits, ByRef uiPesqMeasurementLimits As  _
        UserInterfaceBase.PesqMeasurementLimits, ByRef invalidList As List( Of MT8855x.TestSet. _
        MT8855.InvalidSettingInfo) ) As ConversionStatus

        Dim result As ConversionStatus
        result = ConversionStatus.Success

        uiPesqMeasurementLimits.target = mt8855PesqMeasurementLimits.target
        ' The PESQ lower limit uses two decimals, unlike the others in this file, e.g. 3.456
        ' becomes "3.46".
        uiPesqMeasurementLimits.lowerLimit = String.Format( "{0:F2}",  _
            mt8855PesqMeasurementLimits.lowerLimit)

        Return result
    End Function

#End Region

End Class  'class Convert
