' Converts frequency-response measurement settings and limit segments between the user-interface
' form, which holds frequencies and counts as text with separate units fields, and the MT8855
' instrument structures. In the UI-to-instrument direction, every field is checked and converted
' even after an earlier one fails. Each problem appends one InvalidSettingInfo to the caller's
' invalidList, and the method returns Failed if any check failed. The instrument-to-UI direction
' only formats values back to text and always returns Success. All frequency text goes through the
' class's shared measurement-frequency helpers, and the ByRef destination structures are written
' field by field, so any field a path skips keeps its incoming value.
Imports Rendalor.SELNOVAN.MT8855x.TestSet
Imports UserInterfaceBase = Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase

Partial Public Class Convert

#Region "Configuration"

#Region "Frequency Response Measurement Data Structures"

    ''' <summary>
    ''' Validates and copies one UI configuration into the instrument configuration. No failure
    ''' stops the method early, so a single call can add several entries to invalidList, for example
    ''' one for a bad start frequency and another for a bad averaging count.
    ''' </summary>
    Private Shared Function ConvertUiToMt8855FrequencyResponseMeasurementConfiguration(ByVal uiFrequencyResponseMeasurementConfiguration As UserInterfaceBase.FrequencyResponseMeasurementConfiguration, ByRef mt8855FrequencyResponseMeasurementConfiguration As MT8855.FrequencyResponseMeasurementConfiguration, ByRef invalidList As List(Of MT8855.InvalidSettingInfo)) As ConversionStatus
        ' This starts as Success and is only ever set to Failed, never back, so one failed field
        ' anywhere makes the whole call Failed.
        Dim returnValue As ConversionStatus = ConversionStatus.Success

        ' If the user specified logarithmic, linear, or list frequency scale then set mt8855FrequencyResponseMeasurementConfiguration that way otherwise we don't care about the frequency scale
        mt8855FrequencyResponseMeasurementConfiguration.FrequencyScale = uiFrequencyResponseMeasurementConfiguration.frequencyScale
        ' The shared helper converts the start-frequency text with its units and writes the result
        ' straight into the instrument field. On failure, a ParameterValueOutOfRange entry with no
        ' message is added. Start and stop are not compared with each other in this method.
        If ConvertUiToMt8855MeasurementFrequency(uiFrequencyResponseMeasurementConfiguration.startFrequency, uiFrequencyResponseMeasurementConfiguration.startFrequencyUnits, mt8855FrequencyResponseMeasurementConfiguration.StartFrequency) = ConversionStatus.Failed Then
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.FrequencyResponseMeasurementConfigurationStartFrequency, MT8855.SettingsStatusCode.ParameterValueOutOfRange, Nothing, Nothing))
            returnValue = ConversionStatus.Failed
        End If

        ' The stop frequency is checked on its own with the same pattern, so if both start and
        ' stop fail, two separate entries are added.
        If ConvertUiToMt8855MeasurementFrequency(uiFrequencyResponseMeasurementConfiguration.stopFrequency, uiFrequencyResponseMeasurementConfiguration.stopFrequencyUnits, mt8855FrequencyResponseMeasurementConfiguration.StopFrequency) = ConversionStatus.Failed Then
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.FrequencyResponseMeasurementConfigurationStopFrequency, MT8855.SettingsStatusCode.ParameterValueOutOfRange, Nothing, Nothing))
            returnValue = ConversionStatus.Failed
        End If

        ' uiFrequencyResponseMeasurementConfiguration.numberOfFrequencySteps may be empty or invalid depending on the swept type and frequency scale
        Try
            ' CType from the step-count text to UShort turns "20" into 20 and rounds fractional
            ' text instead of rejecting it. Empty text, non-numeric text and values such as
            ' "70000" that are outside 0 to 65535 throw.
            mt8855FrequencyResponseMeasurementConfiguration.NumberOfFrequencySteps = CType(uiFrequencyResponseMeasurementConfiguration.numberOfFrequencySteps, UShort)
        Catch ex As Exception
            ' The fallback stores 65535 without adding an entry to invalidList and without
            ' changing returnValue. So an unusable step count never fails the call, and converting
            ' back to the UI later shows "65535".
            mt8855FrequencyResponseMeasurementConfiguration.NumberOfFrequencySteps = UShort.MaxValue
        End Try

        ' Set the swept type
        mt8855FrequencyResponseMeasurementConfiguration.sweepType = uiFrequencyResponseMeasurementConfiguration.sweepType

        ' Convert the reference frequency
        If ConvertUiToMt8855MeasurementFrequency(uiFrequencyResponseMeasurementConfiguration.referenceFrequency, uiFrequencyResponseMeasurementConfiguration.referenceFrequencyUnits, mt8855FrequencyResponseMeasurementConfiguration.referenceFrequency) = ConversionStatus.Failed Then
            ' The reference frequency follows the same convert-or-report pattern under its own
            ' SettingsId.
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.FrequencyResponseMeasurementConfigurationReferenceFrequency, MT8855.SettingsStatusCode.ParameterValueOutOfRange, Nothing, Nothing))
            returnValue = ConversionStatus.Failed
        End If

        ' If a frequency list was given, check it for empty entries and then copy it into mt8855FrequencyResponseMeasurementConfiguration.frequencyList
        ' Otherwise, if the swept type is list, report that the frequency list is empty
        If uiFrequencyResponseMeasurementConfiguration.frequencyList IsNot Nothing AndAlso uiFrequencyResponseMeasurementConfiguration.frequencyList.Length > 0 Then
            ' This flag makes the conversion pass below run only when the first pass found no
            ' empty entry.
            Dim validFrequencyList As Boolean = True
            For Each frequencyPoint As UserInterfaceBase.FrequencyResponseMeasurementFrequencyPoint In uiFrequencyResponseMeasurementConfiguration.frequencyList
                ' VB string "=" treats Nothing as equal to "", so a point whose frequency text is
                ' Nothing is also reported as empty here.
                If frequencyPoint.frequency = "" Then
                    invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.FrequencyResponseMeasurementConfigurationFrequencyList, MT8855.SettingsStatusCode.InvalidParameterValue, "must not contain any empty entries.", Nothing))
                    validFrequencyList = False
                    returnValue = ConversionStatus.Failed
                    ' The loop stops at the first empty point, so at most one empty-entry report
                    ' is added however many points are blank. In that case the instrument
                    ' frequencyList is left exactly as the caller passed it.
                    Exit For
                End If
            Next

            If validFrequencyList Then
                Dim arrayIndex As Integer = 0
                For Each frequencyPoint As UserInterfaceBase.FrequencyResponseMeasurementFrequencyPoint In uiFrequencyResponseMeasurementConfiguration.frequencyList
                    ' ReDim Preserve grows the destination by one element per point and keeps the
                    ' values already converted. With three UI points, the last pass runs ReDim(2),
                    ' giving length 3. A longer array passed in is cut down to the UI list's
                    ' length.
                    ReDim Preserve mt8855FrequencyResponseMeasurementConfiguration.frequencyList(arrayIndex)
                    ' Each point is converted with its own units. An out-of-range point adds an
                    ' entry, but the loop keeps going, so two bad points out of five give two
                    ' entries and the array still ends with five slots.
                    If ConvertUiToMt8855MeasurementFrequency(frequencyPoint.frequency, frequencyPoint.frequencyUnits, mt8855FrequencyResponseMeasurementConfiguration.frequencyList(arrayIndex)) = ConversionStatus.Failed Then
                        invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.FrequencyResponseMeasurementConfigurationFrequencyList, MT8855.SettingsStatusCode.ParameterValueOutOfRange, Nothing, Nothing))
                        returnValue = ConversionStatus.Failed
                    End If
                    ' arrayIndex always equals the number of points handled so far, which keeps
                    ' the ReDim bound and the element written in step.
                    arrayIndex += 1
                Next
            End If
        Else
            ' A Nothing list and a list with no entries are both reported here.
            If uiFrequencyResponseMeasurementConfiguration.sweepType = MT8855.FrequencyResponseMeasurementSweepType.List Then
                ' Only a List sweep needs points. For any other sweep type, a missing or empty
                ' list is accepted and the instrument frequencyList keeps its incoming contents.
                ' The UI sweepType is compared directly against the MT8855 enum value.
                invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.FrequencyResponseMeasurementConfigurationFrequencyList, MT8855.SettingsStatusCode.InvalidParameterValue, "Swept Type is set to 'List', but Frequency List is empty.", Nothing))
                returnValue = ConversionStatus.Failed
            End If
        End If

        ' Set the averaging enabled, number, and limits enabled
        mt8855FrequencyResponseMeasurementConfiguration.averagingEnabled = uiFrequencyResponseMeasurementConfiguration.averagingEnabled
        Try
            ' CByte converts the averaging text, so "16" becomes 16. Fractional text is rounded
            ' the same way as the step count above.
            mt8855FrequencyResponseMeasurementConfiguration.averagingNumber = CByte(uiFrequencyResponseMeasurementConfiguration.averagingNumber)
        Catch ex As Exception
            ' CByte accepts only 0 to 255. "300", "-1" or an empty string throws, and the count
            ' is reported in invalidList.
            mt8855FrequencyResponseMeasurementConfiguration.averagingNumber = Byte.MaxValue
            ' Unlike the frequency failures, this uses the InvalidValue status code. The stored
            ' 255 appears as "255" if the configuration is converted back to the UI.
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.FrequencyResponseMeasurementConfigurationAveragingNumber, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            returnValue = ConversionStatus.Failed
        End Try
        ' This flag is copied as it is; the limit values themselves are converted by the separate
        ' limits method in this file.
        mt8855FrequencyResponseMeasurementConfiguration.limitCheckingEnabled = uiFrequencyResponseMeasurementConfiguration.limitCheckingEnabled

        ' The result is Success only when no check above failed, and in that case nothing was
        ' added to invalidList by this call.
        Return returnValue
    End Function

    ''' <summary>
    ''' Copies every instrument field back into the UI structure without validating anything.
    ''' returnValue is never changed and invalidList is never written, so this always returns
    ''' Success.
    ''' </summary>
    Private Shared Function ConvertMt8855ToUiFrequencyResponseMeasurementConfiguration(ByVal mt8855FrequencyResponseMeasurementConfiguration As MT8855.FrequencyResponseMeasurementConfiguration, ByRef uiFrequencyResponseMeasurementConfiguration As UserInterfaceBase.FrequencyResponseMeasurementConfiguration, ByRef invalidList As List(Of MT8855.InvalidSettingInfo)) As ConversionStatus
        Dim returnValue As ConversionStatus = ConversionStatus.Success
        ' This index is used only to grow the UI frequency list below.
        Dim frequencyListIndex As Integer

        ' Set the reference frequency
        ConvertMt8855ToUiMeasurementFrequency(mt8855FrequencyResponseMeasurementConfiguration.referenceFrequency, uiFrequencyResponseMeasurementConfiguration.referenceFrequencyUnits, uiFrequencyResponseMeasurementConfiguration.referenceFrequency)

        ' Set the swept type, start, stop, list, num steps, and frequency scale
        uiFrequencyResponseMeasurementConfiguration.sweepType = mt8855FrequencyResponseMeasurementConfiguration.sweepType
        ' Start and stop each get their own units field filled by the helper, so the two ends can
        ' come back in different units.
        ConvertMt8855ToUiMeasurementFrequency(mt8855FrequencyResponseMeasurementConfiguration.StartFrequency, uiFrequencyResponseMeasurementConfiguration.startFrequencyUnits, uiFrequencyResponseMeasurementConfiguration.startFrequency)
        ConvertMt8855ToUiMeasurementFrequency(mt8855FrequencyResponseMeasurementConfiguration.StopFrequency, uiFrequencyResponseMeasurementConfiguration.stopFrequencyUnits, uiFrequencyResponseMeasurementConfiguration.stopFrequency)
        ' The sweep type and frequency scale are copied as enum values with no text conversion.
        uiFrequencyResponseMeasurementConfiguration.frequencyScale = mt8855FrequencyResponseMeasurementConfiguration.FrequencyScale
        ' The count becomes plain decimal text. The 65535 fallback from the UI-to-instrument
        ' direction shows up here as "65535".
        uiFrequencyResponseMeasurementConfiguration.numberOfFrequencySteps = mt8855FrequencyResponseMeasurementConfiguration.NumberOfFrequencySteps.ToString()
        frequencyListIndex = 0
        ' When the instrument list is Nothing, the UI list is left as the caller passed it. An
        ' instrument list of length zero also leaves it untouched, because the loop body never
        ' runs.
        If IsNothing(mt8855FrequencyResponseMeasurementConfiguration.frequencyList) = False Then
            For Each value As UShort In mt8855FrequencyResponseMeasurementConfiguration.frequencyList
                ' Each pass extends the UI array to hold the current index. A UI list longer than
                ' the instrument list ends up cut to the instrument length, and a shorter one is
                ' extended.
                ReDim Preserve uiFrequencyResponseMeasurementConfiguration.frequencyList(frequencyListIndex)
                ' The helper is given this element's units and frequency-text fields to fill from
                ' the instrument value.
                ConvertMt8855ToUiMeasurementFrequency(value, uiFrequencyResponseMeasurementConfiguration.frequencyList(frequencyListIndex).frequencyUnits, uiFrequencyResponseMeasurementConfiguration.frequencyList(frequencyListIndex).frequency)
                frequencyListIndex += 1
            Next
        End If
        ' Set the averaging enabled, averaging number, and limit checking enabled
        uiFrequencyResponseMeasurementConfiguration.averagingEnabled = mt8855FrequencyResponseMeasurementConfiguration.averagingEnabled
        ' The Byte count becomes decimal text, for example 4 becomes "4".
        uiFrequencyResponseMeasurementConfiguration.averagingNumber = mt8855FrequencyResponseMeasurementConfiguration.averagingNumber.ToString()
        uiFrequencyResponseMeasurementConfiguration.limitCheckingEnabled = mt8855FrequencyResponseMeasurementConfiguration.limitCheckingEnabled

        Return returnValue
    End Function

#End Region

#Region "Frequency Response Measurement Limits"

    ''' <summary>
    ''' Converts the three upper and three lower limit segments. The start and stop frequencies of a
    ''' segment share one units field. Frequency and limit failures are collected in invalidList
    ''' like the configuration fields.
    ''' </summary>
    Private Shared Function ConvertUiToMt8855FrequencyResponseMeasurementLimits(ByVal uiFrequencyResponseMeasurementLimits As UserInterfaceBase.FrequencyResponseMeasurementLimits, ByRef mt8855FrequencyResponseMeasurementLimits As MT8855.FrequencyResponseMeasurementLimits, ByRef invalidList As List(Of MT8855.InvalidSettingInfo)) As ConversionStatus
        ' All 24 checks below run, four for each of the six segments, and each failed check adds
        ' exactly one entry. So this call can add anywhere from zero to 24 entries.
        Dim returnValue As ConversionStatus = ConversionStatus.Success

        ' upperSegment1 frequency and limits
        If ConvertUiToMt8855MeasurementFrequency(uiFrequencyResponseMeasurementLimits.upperSegment1StartFrequency, uiFrequencyResponseMeasurementLimits.upperSegment1FrequencyUnits, mt8855FrequencyResponseMeasurementLimits.UpperSegment1StartFrequency) = ConversionStatus.Failed Then
            ' Frequency failures in the limits use ParameterValueOutOfRange with no message, the
            ' same as in the configuration.
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.FrequencyResponseMeasurementLimitsUpperSegment1StartFrequency, MT8855.SettingsStatusCode.ParameterValueOutOfRange, Nothing, Nothing))
            returnValue = ConversionStatus.Failed
        End If
        ' The stop frequency uses the same units field as the start frequency, so both ends of a
        ' segment are always read in one unit.
        If ConvertUiToMt8855MeasurementFrequency(uiFrequencyResponseMeasurementLimits.upperSegment1StopFrequency, uiFrequencyResponseMeasurementLimits.upperSegment1FrequencyUnits, mt8855FrequencyResponseMeasurementLimits.UpperSegment1StopFrequency) = ConversionStatus.Failed Then
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.FrequencyResponseMeasurementLimitsUpperSegment1StopFrequency, MT8855.SettingsStatusCode.ParameterValueOutOfRange, Nothing, Nothing))
            returnValue = ConversionStatus.Failed
        End If
        ' Single.TryParse uses the current culture. Empty, Nothing or non-numeric text is reported
        ' in invalidList, and the later segments are still converted.
        If Not Single.TryParse(uiFrequencyResponseMeasurementLimits.upperSegment1StartLimit, mt8855FrequencyResponseMeasurementLimits.UpperSegment1StartLimit) Then
            ' Limit failures use InvalidValue. When the text does not parse, TryParse still writes
            ' 0 into the instrument limit field.
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.FrequencyResponseMeasurementLimitsUpperSegment1StartLimit, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            returnValue = ConversionStatus.Failed
        End If
        If Not Single.TryParse(uiFrequencyResponseMeasurementLimits.upperSegment1StopLimit, mt8855FrequencyResponseMeasurementLimits.UpperSegment1StopLimit) Then
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.FrequencyResponseMeasurementLimitsUpperSegment1StopLimit, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            returnValue = ConversionStatus.Failed
        End If

        ' lowerSegment1 frequency and limits
        If ConvertUiToMt8855MeasurementFrequency(uiFrequencyResponseMeasurementLimits.lowerSegment1StartFrequency, uiFrequencyResponseMeasurementLimits.lowerSegment1FrequencyUnits, mt8855FrequencyResponseMeasurementLimits.LowerSegment1StartFrequency) = ConversionStatus.Failed Then
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.FrequencyResponseMeasurementLimitsLowerSegment1StartFrequency, MT8855.SettingsStatusCode.ParameterValueOutOfRange, Nothing, Nothing))
            returnValue = ConversionStatus.Failed
        End If
        If ConvertUiToMt8855MeasurementFrequency(uiFrequencyResponseMeasurementLimits.lowerSegment1StopFrequency, uiFrequencyResponseMeasurementLimits.lowerSegment1FrequencyUnits, mt8855FrequencyResponseMeasurementLimits.LowerSegment1StopFrequency) = ConversionStatus.Failed Then
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.FrequencyResponseMeasurementLimitsLowerSegment1StopFrequency, MT8855.SettingsStatusCode.ParameterValueOutOfRange, Nothing, Nothing))
            returnValue = ConversionStatus.Failed
        End If
        ' Each lower-segment limit is parsed on its own, so one bad start limit does not stop the
        ' stop limit from being parsed.
        If Not Single.TryParse(uiFrequencyResponseMeasurementLimits.lowerSegment1StartLimit, mt8855FrequencyResponseMeasurementLimits.LowerSegment1StartLimit) Then
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.FrequencyResponseMeasurementLimitsLowerSegment1StartLimit, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            returnValue = ConversionStatus.Failed
        End If
        If Not Single.TryParse(uiFrequencyResponseMeasurementLimits.lowerSegment1StopLimit, mt8855FrequencyResponseMeasurementLimits.LowerSegment1StopLimit) Then
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.FrequencyResponseMeasurementLimitsLowerSegment1StopLimit, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            returnValue = ConversionStatus.Failed
        End If

        ' upperSegment2 frequency and limits
        If ConvertUiToMt8855MeasurementFrequency(uiFrequencyResponseMeasurementLimits.upperSegment2StartFrequency, uiFrequencyResponseMeasurementLimits.upperSegment2FrequencyUnits, mt8855FrequencyResponseMeasurementLimits.UpperSegment2StartFrequency) = ConversionStatus.Failed Then
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.FrequencyResponseMeasurementLimitsUpperSegment2StartFrequency, MT8855.SettingsStatusCode.ParameterValueOutOfRange, Nothing, Nothing))
            returnValue = ConversionStatus.Failed
        End If
        If ConvertUiToMt8855MeasurementFrequency(uiFrequencyResponseMeasurementLimits.upperSegment2StopFrequency, uiFrequencyResponseMeasurementLimits.upperSegment2FrequencyUnits, mt8855FrequencyResponseMeasurementLimits.UpperSegment2StopFrequency) = ConversionStatus.Failed Then
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.FrequencyResponseMeasurementLimitsUpperSegment2StopFrequency, MT8855.SettingsStatusCode.ParameterValueOutOfRange, Nothing, Nothing))
            returnValue = ConversionStatus.Failed
        End If
        ' A parse failure here still leaves 0 in the instrument field, like every other limit in
        ' this method.
        If Not Single.TryParse(uiFrequencyResponseMeasurementLimits.upperSegment2StartLimit, mt8855FrequencyResponseMeasurementLimits.UpperSegment2StartLimit) Then
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.FrequencyResponseMeasurementLimitsUpperSegment2StartLimit, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            returnValue = ConversionStatus.Failed
        End If
        If Not Single.TryParse(uiFrequencyResponseMeasurementLimits.upperSegment2StopLimit, mt8855FrequencyResponseMeasurementLimits.UpperSegment2StopLimit) Then
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.FrequencyResponseMeasurementLimitsUpperSegment2StopLimit, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            returnValue = ConversionStatus.Failed
        End If

        ' lowerSegment2 frequency and limits
        If ConvertUiToMt8855MeasurementFrequency(uiFrequencyResponseMeasurementLimits.lowerSegment2StartFrequency, uiFrequencyResponseMeasurementLimits.lowerSegment2FrequencyUnits, mt8855FrequencyResponseMeasurementLimits.LowerSegment2StartFrequency) = ConversionStatus.Failed Then
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.FrequencyResponseMeasurementLimitsLowerSegment2StartFrequency, MT8855.SettingsStatusCode.ParameterValueOutOfRange, Nothing, Nothing))
            returnValue = ConversionStatus.Failed
        End If
        If ConvertUiToMt8855MeasurementFrequency(uiFrequencyResponseMeasurementLimits.lowerSegment2StopFrequency, uiFrequencyResponseMeasurementLimits.lowerSegment2FrequencyUnits, mt8855FrequencyResponseMeasurementLimits.LowerSegment2StopFrequency) = ConversionStatus.Failed Then
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.FrequencyResponseMeasurementLimitsLowerSegment2StopFrequency, MT8855.SettingsStatusCode.ParameterValueOutOfRange, Nothing, Nothing))
            returnValue = ConversionStatus.Failed
        End If
        If Not Single.TryParse(uiFrequencyResponseMeasurementLimits.lowerSegment2StartLimit, mt8855FrequencyResponseMeasurementLimits.LowerSegment2StartLimit) Then
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.FrequencyResponseMeasurementLimitsLowerSegment2StartLimit, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            returnValue = ConversionStatus.Failed
        End If
        If Not Single.TryParse(uiFrequencyResponseMeasurementLimits.lowerSegment2StopLimit, mt8855FrequencyResponseMeasurementLimits.LowerSegment2StopLimit) Then
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.FrequencyResponseMeasurementLimitsLowerSegment2StopLimit, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            returnValue = ConversionStatus.Failed
        End If

        ' upperSegment3 frequency and limits
        If ConvertUiToMt8855MeasurementFrequency(uiFrequencyResponseMeasurementLimits.upperSegment3StartFrequency, uiFrequencyResponseMeasurementLimits.upperSegment3FrequencyUnits, mt8855FrequencyResponseMeasurementLimits.UpperSegment3StartFrequency) = ConversionStatus.Failed Then
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.FrequencyResponseMeasurementLimitsUpperSegment3StartFrequency, MT8855.SettingsStatusCode.ParameterValueOutOfRange, Nothing, Nothing))
            returnValue = ConversionStatus.Failed
        End If
        If ConvertUiToMt8855MeasurementFrequency(uiFrequencyResponseMeasurementLimits.upperSegment3StopFrequency, uiFrequencyResponseMeasurementLimits.upperSegment3FrequencyUnits, mt8855FrequencyResponseMeasurementLimits.UpperSegment3StopFrequency) = ConversionStatus.Failed Then
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.FrequencyResponseMeasurementLimitsUpperSegment3StopFrequency, MT8855.SettingsStatusCode.ParameterValueOutOfRange, Nothing, Nothing))
            returnValue = ConversionStatus.Failed
        End If
        If Not Single.TryParse(uiFrequencyResponseMeasurementLimits.upperSegment3StartLimit, mt8855FrequencyResponseMeasurementLimits.UpperSegment3StartLimit) Then
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.FrequencyResponseMeasurementLimitsUpperSegment3StartLimit, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            returnValue = ConversionStatus.Failed
        End If
        If Not Single.TryParse(uiFrequencyResponseMeasurementLimits.upperSegment3StopLimit, mt8855FrequencyResponseMeasurementLimits.UpperSegment3StopLimit) Then
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.FrequencyResponseMeasurementLimitsUpperSegment3StopLimit, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            returnValue = ConversionStatus.Failed
        End If

        ' lowerSegment3 frequency and limits
        If ConvertUiToMt8855MeasurementFrequency(uiFrequencyResponseMeasurementLimits.lowerSegment3StartFrequency, uiFrequencyResponseMeasurementLimits.lowerSegment3FrequencyUnits, mt8855FrequencyResponseMeasurementLimits.LowerSegment3StartFrequency) = ConversionStatus.Failed Then
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.FrequencyResponseMeasurementLimitsLowerSegment3StartFrequency, MT8855.SettingsStatusCode.ParameterValueOutOfRange, Nothing, Nothing))
            returnValue = ConversionStatus.Failed
        End If
        If ConvertUiToMt8855MeasurementFrequency(uiFrequencyResponseMeasurementLimits.lowerSegment3StopFrequency, uiFrequencyResponseMeasurementLimits.lowerSegment3FrequencyUnits, mt8855FrequencyResponseMeasurementLimits.LowerSegment3StopFrequency) = ConversionStatus.Failed Then
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.FrequencyResponseMeasurementLimitsLowerSegment3StopFrequency, MT8855.SettingsStatusCode.ParameterValueOutOfRange, Nothing, Nothing))
            returnValue = ConversionStatus.Failed
        End If
        If Not Single.TryParse(uiFrequencyResponseMeasurementLimits.lowerSegment3StartLimit, mt8855FrequencyResponseMeasurementLimits.LowerSegment3StartLimit) Then
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.FrequencyResponseMeasurementLimitsLowerSegment3StartLimit, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            returnValue = ConversionStatus.Failed
        End If
        If Not Single.TryParse(uiFrequencyResponseMeasurementLimits.lowerSegment3StopLimit, mt8855FrequencyResponseMeasurementLimits.LowerSegment3StopLimit) Then
            invalidList.Add(New MT8855.InvalidSettingInfo(MT8855.SettingsId.FrequencyResponseMeasurementLimitsLowerSegment3StopLimit, MT8855.SettingsStatusCode.InvalidValue, Nothing, Nothing))
            returnValue = ConversionStatus.Failed
        End If

        ' The result is Failed if any of the 24 checks failed. The caller reads invalidList to see
        ' which segment fields caused it.
        Return returnValue
    End Function

#End Region

#End Region

End Class
