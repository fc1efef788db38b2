' Handles the UI's manual-test setting-change events and carries each change through to the
' instrument. Most handlers work the same way: the UI value is validated and converted by a
' Convert method, then applied to the test set that mTestSetContainer.ActiveTestSet returns at
' that moment, and the outcome goes to mBlueAudioStatus. A conversion failure reports the invalid
' settings and sets e.ValidationFailed to True without contacting the instrument. A non-zero
' instrument status sets e.ValidationFailed from ReportInstrumentFailure's return value. On
' success the handler calls RefreshUIActiveConfiguration and then UpdateBlueAudioStatus.
Imports System

''' <summary>
''' Holds no settings of its own; the only state is the three collaborators passed to the
''' constructor, and every handler reads or changes the instrument through them.
''' </summary>
Public Class ManualTestConfigEvents
#Region "Create Object instances of necessary classes used by this class"

	Private mUserInterface As UserInterface
	Private mTestSetContainer As TestSetContainer
	Private mBlueAudioStatus As BlueAudioStatus
	''' <summary>
	''' Stores the three references as passed. The handlers call members on them without checking
	''' for Nothing, so all three must be set before any event is routed here, or the handler throws
	''' a NullReferenceException.
	''' </summary>
	Public Sub New(ByVal userInterfaceObj As UserInterface, ByVal testSetContainerObj As TestSetContainer, ByVal blueAudioStatusObj As BlueAudioStatus)
		MyBase.New()
		mUserInterface = userInterfaceObj
		mTestSetContainer = testSetContainerObj
		mBlueAudioStatus = blueAudioStatusObj
	End Sub

#End Region
#Region "DUT Speaker Level"

	''' <summary>
	''' Applies a new DUT speaker level. The UI value in e.AudioLevel is converted to a Byte before
	''' the instrument sees it.
	''' </summary>
	Public Sub DutSpeakerLevelUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As AudioLevelUpdatedEventArgs)

		' A single list is passed to both the conversion and the instrument call, so whichever
		' step fails leaves its entries here for the status report.
		Dim invalidSettings As New List(Of Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.InvalidSettingInfo)

		Dim instrumentDutSpeakerLevel As Byte = 0
		Dim instrumentErrorCode As New Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.StatusCode

		' Validate and convert user interface dut speaker level setting into instrument values.
		Dim conversionStatus As Convert.ConversionStatus = Convert.UiToMt8855DutSpeakerLevel( _
			e.AudioLevel, _
			instrumentDutSpeakerLevel, _
			invalidSettings)

		' The instrument is not touched when conversion fails. Setting the flag tells the event
		' raiser that the edit was rejected.
		If (conversionStatus = Convert.ConversionStatus.Failed) Then
			' Update status display with validation errors
			mBlueAudioStatus.ReportInvalidSettings(invalidSettings)
			e.ValidationFailed = True
		Else


			instrumentErrorCode = mTestSetContainer.ActiveTestSet.SetDutSpeakerLevel( _
				instrumentDutSpeakerLevel, _
				invalidSettings)

			' Whether the edit counts as rejected is decided by ReportInstrumentFailure's return
			' value, not by this handler.
			If (instrumentErrorCode <> 0) Then
				' Update status display with error from instrument API call.
				e.ValidationFailed = mBlueAudioStatus.ReportInstrumentFailure(instrumentErrorCode, invalidSettings)
			Else
				' The level and contrast handlers pass False here, while the configuration and
				' connection handlers pass True.
				mBlueAudioStatus.RefreshUIActiveConfiguration(False)
				mBlueAudioStatus.UpdateBlueAudioStatus()
			End If
		End If
	End Sub

#End Region
#Region "DUT Microphone Level"

	''' <summary>
	''' Applies a new DUT microphone level. It follows the speaker-level path: convert to a Byte,
	''' set it on the active test set, then report or refresh.
	''' </summary>
	Public Sub DutMicrophoneLevelUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As AudioLevelUpdatedEventArgs)

		Dim invalidSettings As New List(Of Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.InvalidSettingInfo)

		Dim instrumentDutMicrophoneLevel As Byte = 0
		Dim instrumentErrorCode As New Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.StatusCode

		' Validate and convert user interface dut Microphone level setting into instrument values.
		Dim conversionStatus As Convert.ConversionStatus = Convert.UiToMt8855DutMicrophoneLevel( _
			e.AudioLevel, _
			instrumentDutMicrophoneLevel, _
			invalidSettings)

		If (conversionStatus = Convert.ConversionStatus.Failed) Then
			' Update status display with validation errors
			mBlueAudioStatus.ReportInvalidSettings(invalidSettings)
			e.ValidationFailed = True
		Else


			instrumentErrorCode = mTestSetContainer.ActiveTestSet.SetDutMicrophoneLevel( _
				instrumentDutMicrophoneLevel, _
				invalidSettings)

			If (instrumentErrorCode <> 0) Then
				' Update status display with error from instrument API call.
				e.ValidationFailed = mBlueAudioStatus.ReportInstrumentFailure(instrumentErrorCode, invalidSettings)
			Else
				mBlueAudioStatus.RefreshUIActiveConfiguration(False)
				mBlueAudioStatus.UpdateBlueAudioStatus()
			End If
		End If
	End Sub

#End Region
#Region "Bluetooth Configuration"

	''' <summary>
	''' Applies a Bluetooth configuration. The UI structure in e.BluetoothConfiguration is converted
	''' into the instrument's BluetoothConfiguration before SetBluetoothConfiguration is called.
	''' </summary>
	Public Sub BluetoothConfigurationUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As BluetoothConfigurationUpdatedEventArgs)

		Dim invalidSettings As New List(Of Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.InvalidSettingInfo)

		Dim instrumentBluetoothConfig As New Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.BluetoothConfiguration
		Dim uiContainerBluetoothConfig As New UserInterfaceBase.BluetoothConfiguration
		Dim instrumentErrorCode As New Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.StatusCode

		' Validate and convert user interface Bluetooth configuration settings into instrument values.
		Dim conversionStatus As Convert.ConversionStatus = Convert.UiToMt8855BluetoothConfiguration( _
			e.BluetoothConfiguration, _
			instrumentBluetoothConfig, _
			invalidSettings)

		If (conversionStatus = Convert.ConversionStatus.Failed) Then
			' Update status display with validation errors
			mBlueAudioStatus.ReportInvalidSettings(invalidSettings)
			e.ValidationFailed = True
		Else

			instrumentErrorCode = mTestSetContainer.ActiveTestSet.SetBluetoothConfiguration( _
				instrumentBluetoothConfig, _
				invalidSettings)

			If (instrumentErrorCode <> 0) Then
				' Update status display with error from instrument API call.
				e.ValidationFailed = mBlueAudioStatus.ReportInstrumentFailure(instrumentErrorCode, invalidSettings)
			Else
				' Unlike the level handlers, a successful configuration change refreshes the UI
				' with True.
				mBlueAudioStatus.RefreshUIActiveConfiguration(True)
				mBlueAudioStatus.UpdateBlueAudioStatus()
			End If
		End If

	End Sub

#End Region
#Region "Bluetooth Connection"

	''' <summary>
	''' Has no conversion or validation step and leaves e.ValidationFailed unchanged. The UI is
	''' refreshed without checking the outcome of the instrument call.
	''' </summary>
	Public Sub BluetoothConnectionEnableUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As BluetoothConnectionEnableUpdatedEventArgs)

		mTestSetContainer.ActiveTestSet.SetBluetoothConnectionEnable(e.BluetoothConnectionEnabled)

		mBlueAudioStatus.RefreshUIActiveConfiguration(True)
		mBlueAudioStatus.UpdateBlueAudioStatus()

	End Sub

	''' <summary>
	''' A system-mode change is made with two instrument calls. The connection-enable state is set
	''' first and the pass-through state second, and neither result is checked before the refresh.
	''' </summary>
	Public Sub SystemModeUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As SystemModeUpdatedEventArgs)

		mTestSetContainer.ActiveTestSet.SetBluetoothConnectionEnable(e.BluetoothConnectionEnabled)
		mTestSetContainer.ActiveTestSet.SetPassThroughEnable(e.PassThroughEnabled)

		mBlueAudioStatus.RefreshUIActiveConfiguration(True)
		mBlueAudioStatus.UpdateBlueAudioStatus()
    End Sub

#End Region
#Region "Bluetooth Profile Configuration"

	''' <summary>
	''' Applies a Bluetooth profile configuration through SetBluetoothProfile, using the same
	''' convert, apply and report sequence as the other configuration handlers.
	''' </summary>
	Public Sub BluetoothProfileConfigurationUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As BluetoothProfileConfigurationUpdatedEventArgs)

		Dim invalidSettings As New List(Of Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.InvalidSettingInfo)

		Dim instrumentProfileConfig As New Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.BluetoothProfileConfiguration
		Dim uiContainerProfileConfig As New UserInterfaceBase.BluetoothProfileConfiguration
		Dim instrumentErrorCode As New Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.StatusCode

		' Validate and convert user interface bluetooth profile configuration settings into instrument values.
		Dim conversionStatus As Convert.ConversionStatus = Convert.UiToMt8855BluetoothProfileConfiguration( _
			e.BluetoothProfileConfiguration, _
			instrumentProfileConfig, _
			invalidSettings)

		If (conversionStatus = Convert.ConversionStatus.Failed) Then
			' Update status display with validation errors
			mBlueAudioStatus.ReportInvalidSettings(invalidSettings)
			e.ValidationFailed = True
		Else

			instrumentErrorCode = mTestSetContainer.ActiveTestSet.SetBluetoothProfile( _
				instrumentProfileConfig, _
				invalidSettings)

			If (instrumentErrorCode <> 0) Then
				' Update status display with error from instrument API call.
				e.ValidationFailed = mBlueAudioStatus.ReportInstrumentFailure(instrumentErrorCode, invalidSettings)
			Else
				mBlueAudioStatus.RefreshUIActiveConfiguration(True)
				mBlueAudioStatus.UpdateBlueAudioStatus()
			End If

		End If

	End Sub

#End Region
#Region "Measurement Configuration"

	''' <summary>
	''' Handles measurement-configuration edits. It either applies them or, when e.ValidateOnly is
	''' True, only checks them against the instrument.
	''' </summary>
	Public Sub MeasurementConfigurationUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As MeasurementConfigurationUpdatedEventArgs)

		Dim invalidSettings As New List(Of Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.InvalidSettingInfo)

		Dim instrumentMeasConfig As New Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.MeasurementConfiguration
		Dim uiContainerMeasConfig As New UserInterfaceBase.MeasurementConfiguration
		Dim instrumentErrorCode As New Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.StatusCode

		uiContainerMeasConfig = e.MeasurementConfiguration

		' Validate and convert user interface measurement configuration settings into instrument values.
		Dim conversionStatus As Convert.ConversionStatus = Convert.UiToMt8855MeasurementConfiguration( _
			uiContainerMeasConfig, _
			instrumentMeasConfig, _
			invalidSettings)

		If (conversionStatus = Convert.ConversionStatus.Failed) Then
			' Update status display with validation errors
			mBlueAudioStatus.ReportInvalidSettings(invalidSettings)
			e.ValidationFailed = True
		Else

			'Convert THD measurement limit if necessary 
			If (e.ThdMeasurementResultUnitsChanged = True) Then

				' The THD upper limit is passed as both the input and the output argument, so it
				' is converted in place according to resultUnits. This happens only when the event
				' says that the units changed; otherwise the limit keeps the value produced by the
				' conversion above.
				Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.ConvertThdMeasurementResult( _
				instrumentMeasConfig.thdMeasurementLimits.upperLimit, _
				instrumentMeasConfig.thdMeasurementLimits.upperLimit, _
				instrumentMeasConfig.thdMeasurementConfiguration.resultUnits)

			End If

			'Convert THD+N measurement limit if necessary
			If (e.ThdPlusNMeasurementResultUnitsChanged = True) Then

				' The same in-place limit conversion is done for THD+N, using that measurement's
				' own resultUnits.
				Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.ConvertThdMeasurementResult( _
				instrumentMeasConfig.thdPlusNMeasurementLimits.upperLimit, _
				instrumentMeasConfig.thdPlusNMeasurementLimits.upperLimit, _
				instrumentMeasConfig.thdPlusNMeasurementConfiguration.resultUnits)
			End If

			' Set the measurement configuration.
			' If the ValidateOnly flag is set, only validate the measurement configuration, and
			' do not actually set anything.
			If (e.ValidateOnly = True) Then
				' In validate-only mode the configuration goes to ValidateMeasurementConfiguration
				' along with e.SettingsId, and SetMeasurementConfiguration is not called.
				instrumentErrorCode = mTestSetContainer.ActiveTestSet.ValidateMeasurementConfiguration( _
					instrumentMeasConfig, _
					e.SettingsId, _
					invalidSettings)
			Else
				instrumentErrorCode = mTestSetContainer.ActiveTestSet.SetMeasurementConfiguration( _
					instrumentMeasConfig, _
					invalidSettings)
			End If

			If (instrumentErrorCode <> 0) Then
				' Update status display with error from instrument API call.
				e.ValidationFailed = mBlueAudioStatus.ReportInstrumentFailure(instrumentErrorCode, invalidSettings)
			ElseIf (e.ValidateOnly = True) Then
				' A successful validation hands the converted configuration, including any THD
				' limits converted above, to UpdateMeasConfigUI. The active-configuration refresh
				' is used only after a real set.
				mBlueAudioStatus.UpdateMeasConfigUI(instrumentMeasConfig)
			Else
				mBlueAudioStatus.RefreshUIActiveConfiguration(True)
				mBlueAudioStatus.UpdateBlueAudioStatus()
			End If

		End If

	End Sub

#End Region
#Region "Test Set Configuration"

	''' <summary>
	''' Applies a test-set configuration. Before the new configuration is applied, the instrument's
	''' measurement configuration may need to be adjusted.
	''' </summary>
	Public Sub TestSetConfigurationUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As TestSetConfigurationUpdatedEventArgs)

		Dim invalidSettings As New List(Of Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.InvalidSettingInfo)

		Dim instrumentTestSetConfig As New Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.TestSetConfiguration
		Dim uiContainerTestSetConfig As New UserInterfaceBase.TestSetConfiguration
		Dim instrumentErrorCode As New Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.StatusCode

		' Validate and convert user interface test set configuration settings into instrument values.
		Dim conversionStatus As Convert.ConversionStatus = Convert.UiToMt8855TestSetConfiguration( _
			e.TestSetConfiguration, _
			instrumentTestSetConfig, _
			invalidSettings)

		If (conversionStatus = Convert.ConversionStatus.Failed) Then
			' Update status display with validation errors
			mBlueAudioStatus.ReportInvalidSettings(invalidSettings)
            e.ValidationFailed = True
        Else

			' When ValidateOnly is True and conversion succeeds, the handler does nothing more.
			' The instrument is not contacted and e.ValidationFailed keeps its incoming value.
			If (e.ValidateOnly = False) Then

				' For the Rf analogue audio type, the stereo phase and stereo separation
				' measurements are switched off on the instrument before the test-set
				' configuration is sent.
				If (instrumentTestSetConfig.analogueAudioType = Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.AnalogueAudioType.Rf) Then


					Dim instrumentMeasConfig As New Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.MeasurementConfiguration

                    ' The instrument's current measurement configuration is read first, so only
                    ' the two stereo flags differ when it is written back.
                    mTestSetContainer.ActiveTestSet.GetMeasurementConfiguration(instrumentMeasConfig)

					instrumentMeasConfig.stereoPhaseMeasurementEnabled = False
					instrumentMeasConfig.stereoSeparationMeasurementEnabled = False

					instrumentErrorCode = mTestSetContainer.ActiveTestSet.SetMeasurementConfiguration(instrumentMeasConfig, invalidSettings)

					' If this prerequisite write fails, the test-set configuration is never
					' applied. ReportInstrumentFailure's return value is discarded on this path.
					If (instrumentErrorCode <> 0) Then

						' Update status display with error from instrument API call.
						mBlueAudioStatus.ReportInstrumentFailure(instrumentErrorCode, invalidSettings)

                        ' For any status other than the three listed, the handler exits with
                        ' e.ValidationFailed left as it was. For ConfigConflictInd,
                        ' ParameterOutOfRange or ConfigConflictResolved, the flag is set to True
                        ' first.
                        If Not (instrumentErrorCode = Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.StatusCode.ConfigConflictInd _
                                Or instrumentErrorCode = Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.StatusCode.ParameterOutOfRange _
                                Or instrumentErrorCode = Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.StatusCode.ConfigConflictResolved) Then
                            Exit Sub
                        End If

                        e.ValidationFailed = True

                        Exit Sub
					End If
				End If

				' This line is reached with a non-Rf type, or after the stereo measurements were
				' disabled successfully. The same invalidSettings list is reused, so it can still
				' hold entries from the conversion step.
				instrumentErrorCode = mTestSetContainer.ActiveTestSet.SetTestSetConfiguration( _
					instrumentTestSetConfig, _
					invalidSettings)

				If (instrumentErrorCode <> 0) Then
					' Update status display with error from instrument API call.
					e.ValidationFailed = mBlueAudioStatus.ReportInstrumentFailure(instrumentErrorCode, invalidSettings)
				Else
					mBlueAudioStatus.RefreshUIActiveConfiguration(True)
					mBlueAudioStatus.UpdateBlueAudioStatus()
				End If
			End If
		End If
	End Sub

#End Region
#Region "Test Set LCD Contrast"

	''' <summary>
	''' Applies the instrument's LCD contrast. The UI value is converted to a Byte, and a successful
	''' change refreshes the UI with False, as the level handlers do.
	''' </summary>
	Public Sub TestSetLcdContrastUpdateRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As TestSetLcdContrastUpdateRequestedEventArgs)

		Dim invalidSettings As New List(Of Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.InvalidSettingInfo)

		Dim instrumentLcdContrast As Byte = 0
		Dim instrumentErrorCode As New Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.StatusCode

		' Validate and convert user interface test set LCD contrast setting into instrument values.
		Dim conversionStatus As Convert.ConversionStatus = Convert.UiToMt8855TestSetLcdContrast( _
			e.LcdContrast, _
			instrumentLcdContrast, _
			invalidSettings)

		If (conversionStatus = Convert.ConversionStatus.Failed) Then
			' Update status display with validation errors
			mBlueAudioStatus.ReportInvalidSettings(invalidSettings)
			e.ValidationFailed = True
		Else

			instrumentErrorCode = mTestSetContainer.ActiveTestSet.SetTestSetLcdContrast( _
				instrumentLcdContrast, _
				invalidSettings)

			If (instrumentErrorCode <> 0) Then
				' Update status display with error from instrument API call.
				e.ValidationFailed = mBlueAudioStatus.ReportInstrumentFailure(instrumentErrorCode, invalidSettings)
			Else
				mBlueAudioStatus.RefreshUIActiveConfiguration(False)
				mBlueAudioStatus.UpdateBlueAudioStatus()
			End If
		End If
	End Sub

#End Region
#Region "Test Set Monitor Level"

	''' <summary>
	''' Applies the test set's monitor level. It follows the same Byte conversion and reporting path
	''' as the DUT level handlers.
	''' </summary>
	Public Sub TestSetMonitorLevelUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As AudioLevelUpdatedEventArgs)

		Dim invalidSettings As New List(Of Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.InvalidSettingInfo)

		Dim instrumentMonitorLevel As Byte = 0
		Dim instrumentErrorCode As New Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.StatusCode

		' Validate and convert user interface monitor level setting into instrument values.
		Dim conversionStatus As Convert.ConversionStatus = Convert.UiToMt8855TestSetMonitorLevel( _
			e.AudioLevel, _
			instrumentMonitorLevel, _
			invalidSettings)

		If (conversionStatus = Convert.ConversionStatus.Failed) Then
			' Update status display with validation errors
			mBlueAudioStatus.ReportInvalidSettings(invalidSettings)
			e.ValidationFailed = True
		Else

			instrumentErrorCode = mTestSetContainer.ActiveTestSet.SetTestSetMonitorLevel( _
				instrumentMonitorLevel, _
				invalidSettings)

			If (instrumentErrorCode <> 0) Then
				' Update status display with error from instrument API call.
				e.ValidationFailed = mBlueAudioStatus.ReportInstrumentFailure(instrumentErrorCode, invalidSettings)
			Else
				mBlueAudioStatus.RefreshUIActiveConfiguration(False)
				mBlueAudioStatus.UpdateBlueAudioStatus()
			End If
		End If

	End Sub

#End Region
#Region "Test Set Output Level"

	''' <summary>
	''' Applies the test set's output level. Unlike the other level handlers, the converted value is
	''' a Single rather than a Byte, so it can hold a fractional value.
	''' </summary>
	Public Sub TestSetOutputLevelUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As AudioLevelUpdatedEventArgs)

		Dim invalidSettings As New List(Of Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.InvalidSettingInfo)
		' Declared as a Single to match the output argument of UiToMt8855TestSetOutputLevel and
		' the parameter of SetTestSetOutputLevel.
		Dim instrumentOutputLevel As Single = 0
		Dim instrumentErrorCode As New Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.StatusCode

		' Validate and convert user interface output level setting into instrument values.
		Dim conversionStatus As Convert.ConversionStatus = Convert.UiToMt8855TestSetOutputLevel( _
			e.AudioLevel, _
			instrumentOutputLevel, _
			invalidSettings)

		If (conversionStatus = Convert.ConversionStatus.Failed) Then
			' Update status display with validation errors
			mBlueAudioStatus.ReportInvalidSettings(invalidSettings)
			e.ValidationFailed = True
		Else

			instrumentErrorCode = mTestSetContainer.ActiveTestSet.SetTestSetOutputLevel( _
				instrumentOutputLevel, _
				invalidSettings)

			If (instrumentErrorCode <> 0) Then
				' Update status display with error from instrument API call.
				e.ValidationFailed = mBlueAudioStatus.ReportInstrumentFailure(instrumentErrorCode, invalidSettings)
			Else
				mBlueAudioStatus.RefreshUIActiveConfiguration(False)
				mBlueAudioStatus.UpdateBlueAudioStatus()
			End If
		End If
	End Sub

#End Region
End Class
