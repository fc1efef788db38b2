' Converts test-plan data between three forms: the MT8855 test-set types, the AutoTest plan
' objects and the UI configuration objects. It also converts between database report records and
' UI grid rows. Going to the UI, each test case's configuration is read section by section through
' the Configuration getters into fresh MT8855 objects, then handed to the Mt8855ToUi converters.
' Going back, the UiToMt8855 converters fill fresh MT8855 objects, which are pushed through the
' Configuration setters in a fixed order. Numeric UI text is converted with implicit conversions,
' and text that cannot be converted is replaced by a maximum value. Database query filters and
' report headers are translated separately, and their conversion errors are recorded in the
' caller's invalidList.
Imports Rendalor.SELNOVAN.MT8855x.TestSet.MT8855
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio.AutoTest
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio.DatabaseAccessLayer

Partial Public Class Convert

    ''' <summary>
    ''' Convert AutoTestPlan to UI objects
    ''' </summary>
    ''' <param name="autoTestPlan"></param>
    ''' <param name="updateDatabase"></param>
    ''' <param name="generateReport"></param>
    ''' <param name="uiTestPlanConfiguration"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function AutoTestToUiTestPlanConfiguration(ByVal autoTestPlan As Rendalor.SELNOVAN.MT8855x.BlueAudio.AutoTest.AutoTestPlan, _
                                                             ByVal updateDatabase As Boolean, ByVal generateReport As Boolean, _
                                                             ByRef uiTestPlanConfiguration As UserInterfaceBase.TestPlanConfiguration) As Convert.ConversionStatus
        ' Builds the UI view of a whole plan. For each AutoTest case it makes one UI test case and
        ' fills its four configuration sections, its loop counter and its applicable-measurement
        ' flags. It appends the cases in the order the plan enumerates them, so index i in
        ' testCases matches the i-th case of the plan.
        Dim uiTestCaseConfiguration As UserInterfaceBase.TestCaseConfiguration
        Dim mt8855ApplicableMeasurements As ApplicableMeasurements
        Dim autoTestCase As Rendalor.SELNOVAN.MT8855x.BlueAudio.AutoTest.AutoTestCase
        Dim mt8855BluetoothConfig As BluetoothConfiguration
        Dim mt8855BluetoothProfile As BluetoothProfileConfiguration
        Dim mt8855Measurement As MeasurementConfiguration
        Dim mt8855TestSetConfig As TestSetConfiguration

        ' When no plan is given, the name and the test case list are left as the caller had them.
        ' Only the report and database flags below are still written.
        If IsNothing(autoTestPlan) = False Then
            uiTestPlanConfiguration.name = autoTestPlan.Name

            ' A new list replaces whatever testCases held before, so calling this twice with the
            ' same target does not duplicate cases.
            uiTestPlanConfiguration.testCases = New System.Collections.Generic.List(Of UserInterfaceBase.TestCaseConfiguration)

            For Each autoTestCase In autoTestPlan.TestCases
                ' A fresh UI test case is made on each pass, so no section values carry over from
                ' the previous case.
                uiTestCaseConfiguration = New UserInterfaceBase.TestCaseConfiguration

                uiTestCaseConfiguration.enabled = autoTestCase.Enabled
                uiTestCaseConfiguration.name = autoTestCase.Name

                'Process Bluetooth Profile Configuration
                mt8855BluetoothProfile = New BluetoothProfileConfiguration
                ' Each section follows the same pattern: a new MT8855 object is filled by the
                ' matching getter on the case's Configuration, then converted into the UI
                ' sub-object.
                autoTestCase.Configuration.GetBluetoothProfile(mt8855BluetoothProfile)
                Convert.Mt8855ToUiBluetoothProfileConfiguration(mt8855BluetoothProfile, uiTestCaseConfiguration.bluetoothProfileConfiguration)

                'Process Bluetooth Configuration
                mt8855BluetoothConfig = New BluetoothConfiguration
                autoTestCase.Configuration.GetBluetoothConfiguration(mt8855BluetoothConfig)
                ' Nothing is passed for the connection history; Mt8855ToUiBluetoothConfiguration
                ' does not read that argument.
                Convert.Mt8855ToUiBluetoothConfiguration(mt8855BluetoothConfig, Nothing, uiTestCaseConfiguration.bluetoothConfiguration)

                'TestSetConfig
                mt8855TestSetConfig = New TestSetConfiguration
                autoTestCase.Configuration.GetTestSetConfiguration(mt8855TestSetConfig)
                Convert.Mt8855ToUiTestSetConfiguration(mt8855TestSetConfig, uiTestCaseConfiguration.testSetConfiguration)

                'MeasurementConfig
                mt8855Measurement = New MeasurementConfiguration
                autoTestCase.Configuration.GetMeasurementConfiguration(mt8855Measurement)
                ' The measurement section goes through Mt8855ToUiMeasurementConfiguration, which
                ' sits outside this file.
                Convert.Mt8855ToUiMeasurementConfiguration(mt8855Measurement, uiTestCaseConfiguration.measurementConfiguration)

                'Process Loop Counter
                uiTestCaseConfiguration.LoopCounter = autoTestCase.LoopCounter

                'Process applicable measurements
                mt8855ApplicableMeasurements = New ApplicableMeasurements
                autoTestCase.Configuration.GetApplicableMeasurements(mt8855ApplicableMeasurements)
                ' Only these three flags are copied from the applicable measurements. Any other
                ' member of that object is not carried into the UI case.
                uiTestCaseConfiguration.applicableMeasurements.stereoPhaseMeasurementApplicable = mt8855ApplicableMeasurements.stereoPhaseMeasurementApplicable
                uiTestCaseConfiguration.applicableMeasurements.stereoSeparationMeasurementApplicable = mt8855ApplicableMeasurements.stereoSeparationMeasurementApplicable
                uiTestCaseConfiguration.applicableMeasurements.pesqMeasurementApplicable = mt8855ApplicableMeasurements.pesqMeasurementApplicable

                ' The case is added only after every section has been filled, so a half-built
                ' entry is never visible in the list while the loop runs.
                uiTestPlanConfiguration.testCases.Add(uiTestCaseConfiguration)
            Next
        End If

        ' These two flags are written whether or not a plan was supplied.
        uiTestPlanConfiguration.generateReport = generateReport
        uiTestPlanConfiguration.updateDatabase = updateDatabase
    End Function

    ''' <summary>
    ''' Convert UI objects to AutoTestCaseConfiguration
    ''' </summary>
    ''' <param name="uiTestCaseConfiguration"></param>
    ''' <param name="autoTestCaseConfiguration"></param>
    ''' <param name="invalidList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function UiToAutoTestCaseConfiguration(ByVal uiTestCaseConfiguration As UserInterfaceBase.TestCaseConfiguration, _
                                                         ByRef autoTestCaseConfiguration As Rendalor.SELNOVAN.MT8855x.BlueAudio.AutoTest.AutoTestCase, _
                                                         ByRef invalidList As System.Collections.Generic.List(Of Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.InvalidSettingInfo)) As Convert.ConversionStatus
        ' Fresh MT8855 objects are used for each call. Any field a UiToMt8855 converter does not
        ' write keeps its default value rather than a value from an earlier call.
        Dim mt8855BluetoothConfiguration As New BluetoothConfiguration
        Dim mt8855BluetoothProfileConfiguration As New BluetoothProfileConfiguration
        Dim mt8855MeasurementConfiguration As New MeasurementConfiguration
        Dim mt8855TestSetConfiguration As New TestSetConfiguration
        Dim status As StatusCode

        ' Name, Enabled and LoopCounter are written before any section is checked. They stay
        ' changed even if a later step returns Failed.
        autoTestCaseConfiguration.Name = uiTestCaseConfiguration.name
        autoTestCaseConfiguration.Enabled = uiTestCaseConfiguration.enabled
        autoTestCaseConfiguration.LoopCounter = uiTestCaseConfiguration.LoopCounter

        'Set Bluetooth Configuration
        If Convert.UiToMt8855BluetoothConfiguration(uiTestCaseConfiguration.bluetoothConfiguration, mt8855BluetoothConfiguration, invalidList) = Convert.ConversionStatus.Failed Then
            Return Convert.ConversionStatus.Failed
        End If
        ' The same invalidList is passed to every converter and setter, so entries from all steps
        ' reached accumulate in one list for the caller.
        If autoTestCaseConfiguration.Configuration.SetBluetoothConfiguration(mt8855BluetoothConfiguration, invalidList) <> StatusCode.Ok Then
            Return Convert.ConversionStatus.Failed
        End If

        'Set BluetoothProfileConfiguration
        If Convert.UiToMt8855BluetoothProfileConfiguration(uiTestCaseConfiguration.bluetoothProfileConfiguration, mt8855BluetoothProfileConfiguration, invalidList) = Convert.ConversionStatus.Failed Then
            Return Convert.ConversionStatus.Failed
        End If
        ' The setter's StatusCode is reduced to Failed on anything other than Ok. The details of
        ' what was rejected are only available through invalidList.
        If autoTestCaseConfiguration.Configuration.SetBluetoothProfile(mt8855BluetoothProfileConfiguration, invalidList) <> StatusCode.Ok Then
            Return Convert.ConversionStatus.Failed
        End If

        'Set TestSetConfiguration
        If Convert.UiToMt8855TestSetConfiguration(uiTestCaseConfiguration.testSetConfiguration, mt8855TestSetConfiguration, invalidList) = Convert.ConversionStatus.Failed Then
            Return Convert.ConversionStatus.Failed
        End If
        ' If this step fails, the Bluetooth and profile settings above are already stored on the
        ' case, but the test set and measurement settings are not.
        If autoTestCaseConfiguration.Configuration.SetTestSetConfiguration(mt8855TestSetConfiguration, invalidList) <> StatusCode.Ok Then
            Return Convert.ConversionStatus.Failed
        End If

        'Set MeasurementConfiguration
        If Convert.UiToMt8855MeasurementConfiguration(uiTestCaseConfiguration.measurementConfiguration, mt8855MeasurementConfiguration, invalidList) = Convert.ConversionStatus.Failed Then
            Return Convert.ConversionStatus.Failed
        End If
        If autoTestCaseConfiguration.Configuration.SetMeasurementConfiguration(mt8855MeasurementConfiguration, invalidList) <> StatusCode.Ok Then
            Return Convert.ConversionStatus.Failed
        End If

        ' Success is reached only when all four conversions and all four setters passed.
        Return Convert.ConversionStatus.Success
    End Function


    ''' <summary>
    ''' Convert UI objects to BluetoothConfiguration
    ''' </summary>
    ''' <param name="uiBluetoothConfiguration"></param>
    ''' <param name="mt8855BluetoothConfiguration"></param>
    ''' <param name="invalidList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function UiToMt8855BluetoothConfiguration(ByVal uiBluetoothConfiguration As UserInterfaceBase.BluetoothConfiguration, _
                                                            ByRef mt8855BluetoothConfiguration As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.BluetoothConfiguration, _
                                                            ByRef invalidList As System.Collections.Generic.List(Of Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.InvalidSettingInfo)) As Convert.ConversionStatus
        ' Copies the UI Bluetooth settings into the MT8855 structure field by field. The DUT
        ' address is parsed from hex text, and several numeric fields are converted from text. The
        ' two timeouts are fixed to constants regardless of the UI values.
        Dim result As Convert.ConversionStatus

        result = Convert.ConversionStatus.Success
        mt8855BluetoothConfiguration.bluetoothConnectionEnabled = uiBluetoothConfiguration.bluetoothConnectionEnabled
        mt8855BluetoothConfiguration.passThroughEnabled = uiBluetoothConfiguration.passThroughEnabled
        mt8855BluetoothConfiguration.bluetoothPowerLevel = uiBluetoothConfiguration.bluetoothPowerLevel
        mt8855BluetoothConfiguration.dutAddressSource = uiBluetoothConfiguration.dutAddressSource

        ' The address text is read only when the user chose to enter it. For any other source,
        ' dutAddress is left untouched.
        If mt8855BluetoothConfiguration.dutAddressSource = BluetoothDutAddressSource.EnterDutAddress Then
            Try
                ' The text is split as 4 + 2 + 6 hex digits into nap, uap and lap. For example,
                ' "1A2B3C4D5E6F" gives nap 0x1A2B = 6699, uap 0x3C = 60 and lap 0x4D5E6F =
                ' 5070447. Characters after the twelfth are ignored.
                mt8855BluetoothConfiguration.dutAddress.nap = System.Convert.ToUInt16(uiBluetoothConfiguration.dutAddress.Substring(0, 4), 16)
                mt8855BluetoothConfiguration.dutAddress.uap = System.Convert.ToByte(uiBluetoothConfiguration.dutAddress.Substring(4, 2), 16)
                mt8855BluetoothConfiguration.dutAddress.lap = System.Convert.ToUInt32(uiBluetoothConfiguration.dutAddress.Substring(6, 6), 16)
            Catch ex As Exception
                mt8855BluetoothConfiguration.dutAddress.nap = 65535
                mt8855BluetoothConfiguration.dutAddress.uap = 255
                mt8855BluetoothConfiguration.dutAddress.lap = UInteger.MaxValue
                result = Convert.ConversionStatus.Success
            End Try
        End If

        Try
            ' The UI value is text, as the reverse converter fills it with ToString. The implicit
            ' conversion throws for text that is not a number or does not fit the target field,
            ' for example "abc". That case stores 255 here and in the blocks below.
            mt8855BluetoothConfiguration.maxInquiryResponses = uiBluetoothConfiguration.maxInquiryResponses
        Catch ex As Exception
            mt8855BluetoothConfiguration.maxInquiryResponses = 255
            result = Convert.ConversionStatus.Success
        End Try

        Try
            ' The UI field maxInquiryWaitTime maps to maxInquiryTimeout; the names differ between
            ' the two layers.
            mt8855BluetoothConfiguration.maxInquiryTimeout = uiBluetoothConfiguration.maxInquiryWaitTime
        Catch ex As Exception
            mt8855BluetoothConfiguration.maxInquiryTimeout = 255
            result = Convert.ConversionStatus.Success
        End Try

        mt8855BluetoothConfiguration.inquiryFilter = uiBluetoothConfiguration.inquiryFilter
        mt8855BluetoothConfiguration.pairingEnabled = uiBluetoothConfiguration.pairingEnabled

        Try
            ' pairingPinLength in the UI corresponds to passcodeLength on the test set, and
            ' pairingPin to passcode below.
            mt8855BluetoothConfiguration.passcodeLength = uiBluetoothConfiguration.pairingPinLength
        Catch ex As Exception
            mt8855BluetoothConfiguration.passcodeLength = 255
            result = Convert.ConversionStatus.Success
        End Try

        mt8855BluetoothConfiguration.passcode = uiBluetoothConfiguration.pairingPin

        'Connection timeout is set to 20 and cannot be modified
        mt8855BluetoothConfiguration.connectionTimeout = System.Convert.ToByte(20)

        'Paging timeout is set to 5 and cannot be modified
        mt8855BluetoothConfiguration.pagingTimeout = System.Convert.ToByte(5)
        ' The UI connectionTimeout and pagingTimeout fields are not read by this converter. Only
        ' the constants above reach the test set.
        mt8855BluetoothConfiguration.allowDutInitiatedConnection = uiBluetoothConfiguration.allowDutInitiatedConnection

        Return result
    End Function

    ''' <summary>
    ''' Convert MT8855 objects to UI BluetoothConfiguration
    ''' </summary>
    ''' <param name="mt8855BluetoothConfiguration"></param>
    ''' <param name="mt8855BluetoothConnectionHistory"></param>
    ''' <param name="uiBluetoothConfiguration"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Mt8855ToUiBluetoothConfiguration(ByVal mt8855BluetoothConfiguration As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.BluetoothConfiguration, _
                                                            ByVal mt8855BluetoothConnectionHistory As System.Collections.Generic.List(Of Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.DutBluetoothInfo), _
                                                            ByRef uiBluetoothConfiguration As UserInterfaceBase.BluetoothConfiguration) As Convert.ConversionStatus
        ' Copies the MT8855 Bluetooth settings to the UI. Numeric fields become text through
        ' ToString, so they can be edited and later parsed back by
        ' UiToMt8855BluetoothConfiguration. The connection history argument is not used.
        uiBluetoothConfiguration.bluetoothConnectionEnabled = mt8855BluetoothConfiguration.bluetoothConnectionEnabled
        uiBluetoothConfiguration.passThroughEnabled = mt8855BluetoothConfiguration.passThroughEnabled
        uiBluetoothConfiguration.bluetoothPowerLevel = mt8855BluetoothConfiguration.bluetoothPowerLevel
        uiBluetoothConfiguration.dutAddressSource = mt8855BluetoothConfiguration.dutAddressSource
        ' The address text comes from the address type's own ToString.
        ' UiToMt8855BluetoothConfiguration expects twelve hex digits when parsing it back.
        uiBluetoothConfiguration.dutAddress = mt8855BluetoothConfiguration.dutAddress.ToString
        uiBluetoothConfiguration.maxInquiryResponses = mt8855BluetoothConfiguration.maxInquiryResponses.ToString
        uiBluetoothConfiguration.maxInquiryWaitTime = mt8855BluetoothConfiguration.maxInquiryTimeout.ToString
        uiBluetoothConfiguration.inquiryFilter = mt8855BluetoothConfiguration.inquiryFilter
        uiBluetoothConfiguration.pairingEnabled = mt8855BluetoothConfiguration.pairingEnabled
        uiBluetoothConfiguration.pairingPinLength = mt8855BluetoothConfiguration.passcodeLength.ToString
        uiBluetoothConfiguration.pairingPin = mt8855BluetoothConfiguration.passcode
        ' Both timeouts are exported for display even though the reverse conversion replaces them
        ' with 20 and 5.
        uiBluetoothConfiguration.connectionTimeout = mt8855BluetoothConfiguration.connectionTimeout.ToString
        uiBluetoothConfiguration.pagingTimeout = mt8855BluetoothConfiguration.pagingTimeout.ToString
        uiBluetoothConfiguration.allowDutInitiatedConnection = mt8855BluetoothConfiguration.allowDutInitiatedConnection

        Return Convert.ConversionStatus.Success
    End Function

    ''' <summary>
    ''' Convert UI objects to MT8855 BluetoothProfileConfiguration
    ''' </summary>
    ''' <param name="uiBluetoothProfileConfiguration"></param>
    ''' <param name="mt8855BluetoothProfileConfiguration"></param>
    ''' <param name="invalidList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function UiToMt8855BluetoothProfileConfiguration(ByVal uiBluetoothProfileConfiguration As UserInterfaceBase.BluetoothProfileConfiguration, _
                                                                   ByRef mt8855BluetoothProfileConfiguration As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.BluetoothProfileConfiguration, _
                                                                   ByRef invalidList As System.Collections.Generic.List(Of Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.InvalidSettingInfo)) As Convert.ConversionStatus
        ' Copies the profile settings field by field. The advanced SCO levels are converted inline
        ' with the same 255 replacement as UiToMt8855AdvancedScoConfiguration rather than by
        ' calling it.
        Dim result As Convert.ConversionStatus

        result = Convert.ConversionStatus.Success
        mt8855BluetoothProfileConfiguration.profileType = uiBluetoothProfileConfiguration.profileType
        ' The UI's a2dpTestSetRole and hsHfTestSetRole map to a2dpRole and hsHfRole on the test
        ' set.
        mt8855BluetoothProfileConfiguration.a2dpRole = uiBluetoothProfileConfiguration.a2dpTestSetRole
        mt8855BluetoothProfileConfiguration.sbcCodecSamplingFrequency = uiBluetoothProfileConfiguration.sbcCodecSamplingFrequency
        mt8855BluetoothProfileConfiguration.hsHfRole = uiBluetoothProfileConfiguration.hsHfTestSetRole
        mt8855BluetoothProfileConfiguration.ringRequired = uiBluetoothProfileConfiguration.ringRequired
        mt8855BluetoothProfileConfiguration.scoConnectionType = uiBluetoothProfileConfiguration.scoConnectionType
        mt8855BluetoothProfileConfiguration.useAdvancedScoConfiguration = uiBluetoothProfileConfiguration.useAdvancedScoConfiguration

        Try
            ' A level that is not a number or does not fit the field stores 255. Only that level
            ' is affected; the rest of the profile is still copied.
            mt8855BluetoothProfileConfiguration.advancedScoConfiguration.dutMicrophoneLevel = uiBluetoothProfileConfiguration.advancedScoConfiguration.dutMicrophoneLevel
        Catch ex As Exception
            mt8855BluetoothProfileConfiguration.advancedScoConfiguration.dutMicrophoneLevel = 255
            result = Convert.ConversionStatus.Success
        End Try

        Try
            mt8855BluetoothProfileConfiguration.advancedScoConfiguration.dutSpeakerLevel = uiBluetoothProfileConfiguration.advancedScoConfiguration.dutSpeakerLevel
        Catch ex As Exception
            mt8855BluetoothProfileConfiguration.advancedScoConfiguration.dutSpeakerLevel = 255
            result = Convert.ConversionStatus.Success
        End Try

        mt8855BluetoothProfileConfiguration.advancedScoConfiguration.packetType = uiBluetoothProfileConfiguration.advancedScoConfiguration.packetType
        mt8855BluetoothProfileConfiguration.advancedScoConfiguration.voiceSetting = uiBluetoothProfileConfiguration.advancedScoConfiguration.voiceSetting

        mt8855BluetoothProfileConfiguration.dutMeasurementTarget = uiBluetoothProfileConfiguration.dutMeasurementTarget
        mt8855BluetoothProfileConfiguration.testSetFunction = uiBluetoothProfileConfiguration.testSetFunction

        Return result
    End Function

    ''' <summary>
    ''' Convert from MT8855 BluetoothProfileConfiguraiton to UI object
    ''' </summary>
    ''' <param name="mt8855BluetoothProfileConfiguration"></param>
    ''' <param name="uiBluetoothProfileConfiguration"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Mt8855ToUiBluetoothProfileConfiguration(ByVal mt8855BluetoothProfileConfiguration As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.BluetoothProfileConfiguration, _
                                                                   ByRef uiBluetoothProfileConfiguration As UserInterfaceBase.BluetoothProfileConfiguration) As Convert.ConversionStatus
        ' Mirrors UiToMt8855BluetoothProfileConfiguration in the other direction. The two SCO
        ' levels are the only fields turned into text; the enumerated settings are copied as they
        ' are.
        uiBluetoothProfileConfiguration.profileType = mt8855BluetoothProfileConfiguration.profileType
        uiBluetoothProfileConfiguration.a2dpTestSetRole = mt8855BluetoothProfileConfiguration.a2dpRole
        uiBluetoothProfileConfiguration.sbcCodecSamplingFrequency = mt8855BluetoothProfileConfiguration.sbcCodecSamplingFrequency
        uiBluetoothProfileConfiguration.hsHfTestSetRole = mt8855BluetoothProfileConfiguration.hsHfRole
        uiBluetoothProfileConfiguration.ringRequired = mt8855BluetoothProfileConfiguration.ringRequired
        uiBluetoothProfileConfiguration.scoConnectionType = mt8855BluetoothProfileConfiguration.scoConnectionType
        uiBluetoothProfileConfiguration.useAdvancedScoConfiguration = mt8855BluetoothProfileConfiguration.useAdvancedScoConfiguration
        uiBluetoothProfileConfiguration.advancedScoConfiguration.dutMicrophoneLevel = mt8855BluetoothProfileConfiguration.advancedScoConfiguration.dutMicrophoneLevel.ToString
        uiBluetoothProfileConfiguration.advancedScoConfiguration.dutSpeakerLevel = mt8855BluetoothProfileConfiguration.advancedScoConfiguration.dutSpeakerLevel.ToString
        uiBluetoothProfileConfiguration.advancedScoConfiguration.packetType = mt8855BluetoothProfileConfiguration.advancedScoConfiguration.packetType
        uiBluetoothProfileConfiguration.advancedScoConfiguration.voiceSetting = mt8855BluetoothProfileConfiguration.advancedScoConfiguration.voiceSetting
        uiBluetoothProfileConfiguration.dutMeasurementTarget = mt8855BluetoothProfileConfiguration.dutMeasurementTarget
        uiBluetoothProfileConfiguration.testSetFunction = mt8855BluetoothProfileConfiguration.testSetFunction

        Return Convert.ConversionStatus.Success
    End Function

    ''' <summary>
    ''' Convert UI to MT8855 AdvancedScoConfiguration
    ''' </summary>
    ''' <param name="uiAdvancedScoConfiguration"></param>
    ''' <param name="mt8855AdvancedScoConfiguration"></param>
    ''' <param name="invalidList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function UiToMt8855AdvancedScoConfiguration(ByVal uiAdvancedScoConfiguration As UserInterfaceBase.AdvancedScoConfiguration, _
                                                              ByRef mt8855AdvancedScoConfiguration As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.AdvancedScoConfiguration, _
                                                              ByRef invalidList As System.Collections.Generic.List(Of Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.InvalidSettingInfo)) As Convert.ConversionStatus
        ' Sets packet type and voice setting directly, then converts each level from text. A level
        ' that cannot be converted stores 255 without affecting the other.
        Dim result As Convert.ConversionStatus

        result = Convert.ConversionStatus.Success
        mt8855AdvancedScoConfiguration.packetType = uiAdvancedScoConfiguration.packetType
        mt8855AdvancedScoConfiguration.voiceSetting = uiAdvancedScoConfiguration.voiceSetting

        Try
            mt8855AdvancedScoConfiguration.dutMicrophoneLevel = uiAdvancedScoConfiguration.dutMicrophoneLevel
        Catch ex As Exception
            mt8855AdvancedScoConfiguration.dutMicrophoneLevel = 255
            result = Convert.ConversionStatus.Success
        End Try

        Try
            mt8855AdvancedScoConfiguration.dutSpeakerLevel = uiAdvancedScoConfiguration.dutSpeakerLevel
        Catch ex As Exception
            mt8855AdvancedScoConfiguration.dutSpeakerLevel = 255
            result = Convert.ConversionStatus.Success
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Convert from Databaase to ReportHeader
    ''' </summary>
    ''' <param name="dbHeaderList"></param>
    ''' <param name="uiHeaderList"></param>
    ''' <param name="invalidList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function DatabaseLayerToUiDatabaseGridList(ByVal dbHeaderList As System.Collections.Generic.List(Of DatabaseAccessLayer.ReportHeader), _
                                                             ByRef uiHeaderList As System.ComponentModel.BindingList(Of UserInterfaceBase.DatabaseReportHeader), _
                                                             ByRef invalidList As System.Collections.Generic.List(Of Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.InvalidSettingInfo)) As Convert.ConversionStatus

        ' Turns database report headers into UI grid rows. A new BindingList replaces the caller's
        ' list, so the grid receives a fresh binding source on each call.
        Try
            uiHeaderList = New System.ComponentModel.BindingList(Of UserInterfaceBase.DatabaseReportHeader)

            ' If dbHeaderList is Nothing, the loop throws and the catch below runs, leaving the
            ' caller with the new, empty list.
            For Each dbHeader As DatabaseAccessLayer.ReportHeader In dbHeaderList
                Dim uiHeader As UserInterfaceBase.DatabaseReportHeader = New UserInterfaceBase.DatabaseReportHeader
                uiHeader.Idx = dbHeader.Idx
                uiHeader.BTAddr = dbHeader.DUTBlueToothAddress
                ' StartDate is formatted with the current culture's default date and time format.
                uiHeader.StartDate = dbHeader.StartDate.ToString

                ' Status 5 maps to "No Limit" and 0 to "Passed". Every other value, for example 1
                ' or 3, maps to "Failed".
                If (dbHeader.LimitCheckStatus = 5) Then
                    uiHeader.LimitCheckStatus = "No Limit"
                Else
                    If (dbHeader.LimitCheckStatus = 0) Then
                        uiHeader.LimitCheckStatus = "Passed"
                    Else
                        uiHeader.LimitCheckStatus = "Failed"
                    End If
                End If

                uiHeader.TestSet = dbHeader.TestSet
                uiHeaderList.Add(uiHeader)
            Next
        Catch ex As Exception
            ' The caller's invalidList must already exist; Add on Nothing would throw from inside
            ' this catch.
            invalidList.Add(New InvalidSettingInfo(SettingsId.PairingPinLength, SettingsStatusCode.OutOfRange, Nothing, Nothing))

            Return Convert.ConversionStatus.Failed
        End Try

    End Function

    ''' <summary>
    ''' Convert from MT8855 to UI advanced SCO configuration
    ''' </summary>
    ''' <param name="mt8855AdvancedScoConfiguration"></param>
    ''' <param name="uiAdvancedScoConfiguration"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Mt8855ToUiAdvancedScoConfiguration(ByVal mt8855AdvancedScoConfiguration As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.AdvancedScoConfiguration, _
                                                              ByRef uiAdvancedScoConfiguration As UserInterfaceBase.AdvancedScoConfiguration) As Convert.ConversionStatus

        ' Copies packet type and voice setting as they are and turns the two levels into text with
        ' ToString.
        uiAdvancedScoConfiguration.packetType = mt8855AdvancedScoConfiguration.packetType
        uiAdvancedScoConfiguration.voiceSetting = mt8855AdvancedScoConfiguration.voiceSetting
        uiAdvancedScoConfiguration.dutMicrophoneLevel = mt8855AdvancedScoConfiguration.dutMicrophoneLevel.ToString
        uiAdvancedScoConfiguration.dutSpeakerLevel = mt8855AdvancedScoConfiguration.dutSpeakerLevel.ToString

        Return Convert.ConversionStatus.Success
    End Function

    ''' <summary>
    ''' Convert from UI to MT8855 CalibrationData.
    ''' </summary>
    ''' <param name="uiCalData"></param>
    ''' <param name="mt8855CalData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function UiToMt8855CalibrationData(ByVal uiCalData() As UserInterfaceBase.CalibrationData, _
                                                     ByRef mt8855CalData() As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.CalibrationData) As Convert.ConversionStatus

        ' The output array is reallocated to the input's length, so any array the caller passed is
        ' replaced. An empty input gives an empty array.
        ReDim mt8855CalData(0 To uiCalData.Length - 1)
        For i = 0 To uiCalData.Length - 1
            ' Parsing uses the current culture and is not guarded. Text such as "1k" or "" throws
            ' out of this method, leaving mt8855CalData reallocated and filled only up to the bad
            ' entry.
            mt8855CalData(i).frequency = Int64.Parse(uiCalData(i).frequency)
            mt8855CalData(i).response = Single.Parse(uiCalData(i).response)
        Next

        Return Convert.ConversionStatus.Success
    End Function

    ''' <summary>
    ''' Convert from MT8855 to UI calibration data.
    ''' </summary>
    ''' <param name="uiCalData"></param>
    ''' <param name="mt8855CalData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Mt8855ToUiCalibrationData(ByRef uiCalData() As UserInterfaceBase.CalibrationData, _
                                                     ByVal mt8855CalData() As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.CalibrationData) As Convert.ConversionStatus

        ' The UI array is reallocated to match the MT8855 array's length, replacing whatever the
        ' caller held.
        ReDim uiCalData(0 To mt8855CalData.Length - 1)
        For i = 0 To mt8855CalData.Length - 1
            uiCalData(i).frequency = mt8855CalData(i).frequency.ToString
            ' The response is rounded to two decimals for display, for example 0.456 becomes
            ' "0.46" and -3.14159 becomes "-3.14". Parsing this text back through
            ' UiToMt8855CalibrationData therefore loses anything beyond two decimals.
            uiCalData(i).response = String.Format("{0:F2}", mt8855CalData(i).response)
        Next

        Return Convert.ConversionStatus.Success
    End Function

    ''' <summary>
    ''' Convert the DUT microphone level
    ''' </summary>
    ''' <param name="uiDutMicrophoneLevel"></param>
    ''' <param name="mt8855DutMicrophoneLevel"></param>
    ''' <param name="invalidList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function UiToMt8855DutMicrophoneLevel(ByVal uiDutMicrophoneLevel As String, _
                                                        ByRef mt8855DutMicrophoneLevel As Byte, _
                                                        ByRef invalidList As System.Collections.Generic.List(Of Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.InvalidSettingInfo)) As Convert.ConversionStatus
        ' Converts a microphone level from text to a byte. Text that is not a number, such as
        ' "abc", or that does not fit a byte, such as "300", stores 255. invalidList is not
        ' touched.
        Dim result As Convert.ConversionStatus

        result = Convert.ConversionStatus.Success

        Try
            mt8855DutMicrophoneLevel = uiDutMicrophoneLevel
        Catch ex As Exception
            mt8855DutMicrophoneLevel = 255
            result = Convert.ConversionStatus.Success
        End Try

        Return Convert.ConversionStatus.Success
    End Function

    ''' <summary>
    ''' Convert from UI to database type object.
    ''' </summary>
    ''' <param name="uiCfg"></param>
    ''' <param name="dbCfg"></param>
    ''' <param name="invalidList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function UiToDatabaseLayerConfiguration(ByVal uiCfg As UserInterfaceBase.DatabaseQuery, ByRef dbCfg As DatabaseAccessLayer.DatabaseQueryFilter, _
                                                          ByRef invalidList As System.Collections.Generic.List(Of Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.InvalidSettingInfo)) As Convert.ConversionStatus
        ' Translates the UI query into a database filter. The date pair and the measurement fields
        ' are each guarded by one Try, so a failure in one group does not stop the other. A
        ' failure in both adds two invalidList entries.
        Dim result As Convert.ConversionStatus = Convert.ConversionStatus.Success

        Try
            ' Both dates are parsed as day/month/year. If FromDate parses but ToDate
            ' does not, dbCfg keeps the new FromDate. Only one invalid entry is added for
            ' either failure.
            dbCfg.FromDate = System.Convert.ToDateTime(uiCfg.FromDate, Globalization.CultureInfo.GetCultureInfo("en-GB"))
            ' en-GB is asked for by name through GetCultureInfo, so the parse does not depend on
            ' the machine's regional settings.
            dbCfg.ToDate = System.Convert.ToDateTime(uiCfg.ToDate, Globalization.CultureInfo.GetCultureInfo("en-GB"))
        Catch ex As Exception
            invalidList.Add(New InvalidSettingInfo(SettingsId.PairingPinLength, SettingsStatusCode.OutOfRange, Nothing, Nothing))

            result = Convert.ConversionStatus.Failed
        End Try

        ' The address and the pass and fail flags are copied even when the dates failed to parse.
        dbCfg.DUTBlueToothAddress = uiCfg.DUTBluetoothAddress
        dbCfg.QueryFailed = uiCfg.QueryFailed
        dbCfg.QueryPassed = uiCfg.QueryPassed

        Try
            ' The fields are converted in this order. The first one that throws stops the rest:
            ' fields before it keep their new values, and fields after it keep whatever dbCfg held
            ' on entry.
            dbCfg.Level = uiCfg.Level
            dbCfg.SINAD = uiCfg.SINAD
            dbCfg.StereoPhase = uiCfg.StereoPhase
            dbCfg.StereoSeparation = uiCfg.StereoSeparation
            dbCfg.THDN = uiCfg.THDN
            dbCfg.THD = uiCfg.THD
            dbCfg.PESQ = uiCfg.PESQ
        Catch ex As Exception
            invalidList.Add(New InvalidSettingInfo(SettingsId.PairingPinLength, SettingsStatusCode.OutOfRange, Nothing, Nothing))

            result = Convert.ConversionStatus.Failed
        End Try

        ' result is Failed if either guarded group threw, otherwise Success.
        Return result

    End Function

    ''' <summary>
    ''' Convert from UI to MT8855 DutSpeakerLevel
    ''' </summary>
    ''' <param name="uiDutSpeakerLevel"></param>
    ''' <param name="mt8855DutSpeakerLevel"></param>
    ''' <param name="invalidList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function UiToMt8855DutSpeakerLevel(ByVal uiDutSpeakerLevel As String, _
                                                     ByRef mt8855DutSpeakerLevel As Byte, _
                                                     ByRef invalidList As System.Collections.Generic.List(Of Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.InvalidSettingInfo)) As Convert.ConversionStatus
        ' Converts a speaker level from text to a byte, in the same way as
        ' UiToMt8855DutMicrophoneLevel. Unconvertible or oversized text stores 255, and
        ' invalidList is left unchanged.
        Dim result As Convert.ConversionStatus

        result = Convert.ConversionStatus.Success

        Try
            mt8855DutSpeakerLevel = uiDutSpeakerLevel
        Catch ex As Exception
            mt8855DutSpeakerLevel = 255
            result = Convert.ConversionStatus.Success
        End Try

        Return Convert.ConversionStatus.Success
    End Function

End Class
