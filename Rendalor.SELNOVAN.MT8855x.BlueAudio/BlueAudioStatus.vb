Imports System.Text
Imports Rendalor.SELNOVAN.MT8855x.TestSet.MT8855
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio.Convert

''' <summary>
''' <para>
'''   Class used as central distribution point whenever an update is necessary
'''   to the UI.  Retrieves relevant information from the TestSet objects.
''' </para>
''' <para>
'''   Reads information from the active TestSet and calls the UI's status
'''   update methods to set the contents of each section.
''' </para>
''' </summary>
Public Class BlueAudioStatus
    Private mUserInterface As UserInterface
    Private mTestSetContainer As TestSetContainer
    ''' <summary>
    ''' Normal and Idle are used until the corresponding UpdateBlueAudioStatus overloads are called.
    ''' </summary>
    Private mMeasurementMode As UserInterfaceBase.MeasurementMode = UserInterfaceBase.MeasurementMode.Normal
    Private mExecutionState As TestSequenceExecutionState = TestSequenceExecutionState.Idle
    Private mActiveConfig As InstrumentSettings
    Private mApplicableMeasurements As ApplicableMeasurements

    ''' <summary>
    ''' Constructor for the BlueAudioStatus class.  Requires references to a the UI's
    ''' UserInterface object as well as the TestSetContainer object with the
    ''' active TestSet object.
    ''' </summary>
    ''' <param name="userInterfaceObj">UI's UserInterface object</param>
    ''' <param name="testSetContainerObj">TestSetContainer object with the active TestSet</param>
    Public Sub New(ByVal userInterfaceObj As UserInterface, ByVal testSetContainerObj As TestSetContainer)
        mUserInterface = userInterfaceObj
        mTestSetContainer = testSetContainerObj
    End Sub

    ''' <summary>
    ''' Called to update the testset state
    ''' </summary>
    Public Sub UpdateBlueAudioStatus(ByVal executionState As TestSequenceExecutionState)
        ' The execution state is kept so that later parameterless calls reuse it. It only matters
        ' outside Normal measurement mode.
        mExecutionState = executionState
        UpdateBlueAudioStatus()
    End Sub

    ''' <summary>
    ''' Called to update the measurement state
    ''' </summary>
    Public Sub UpdateBlueAudioStatus(ByVal measurementMode As UserInterfaceBase.MeasurementMode)
        ' The measurement mode is kept for all later updates. It decides whether the start button
        ' is derived from the configuration or taken from mExecutionState.
        mMeasurementMode = measurementMode
        UpdateBlueAudioStatus()
    End Sub

    ''' <summary>
    ''' Central location from which all updates to the UI's status
    ''' are issued.  This method gathers all applicable configuration and
    ''' other information about the current state of the BlueAudio application,
    ''' and passes this information to the UI for it to update.
    ''' </summary>
    Public Sub UpdateBlueAudioStatus()
        mUserInterface.UpdateBluetoothProfileSummary()
        mUserInterface.UpdateTestSetAttachment(Not mTestSetContainer.IsDummy)
        ' ConnectionState is also read by CheckUIStartStopButtons and the audio path check, so all
        ' three use the test set's current link state.
        mUserInterface.UpdateBluetoothConnectionState(mTestSetContainer.ActiveTestSet.ConnectionState)

        Dim dutInfo As New UserInterfaceBase.DutBluetoothInfo
        Convert.Mt8855ToUiDutBluetoothInfo(mTestSetContainer.ActiveTestSet.DutBluetoothInformation, dutInfo)
        mUserInterface.UpdateDutBluetoothInfo(dutInfo)

        ' CheckUIStartStopButtons depends on mActiveConfig and mMeasurementMode. The result it
        ' sets is then overridden below by the measurement control state whenever the test set is
        ' in a transitional state.
        CheckUIStartStopButtons()

        ' Do not allow starting any measurement while we are still busy running things
        ' The use case is to start a test with a long loop count, test starts, user activates another measurement without the stop button being enabled
        ' Disable all the applicable measurements and the start button so that it cannot be activated, this is re-enabled automatically by the UpdateMeasurementControlForm once everything is done
        If mTestSetContainer.ActiveTestSet.CurrentTestSetState = TestSetState.ConfiguringTestSet OrElse
           mTestSetContainer.ActiveTestSet.CurrentTestSetState = TestSetState.ReconnectingTestSet OrElse
           mTestSetContainer.ActiveTestSet.CurrentTestSetState = TestSetState.DisconnectingTestSet OrElse
           mTestSetContainer.ActiveTestSet.CurrentTestSetState = TestSetState.ConnectingTestSet Then
            ' These four states are the transitional connect, reconnect, disconnect and configure
            ' phases. Every other state, including NotConfigured, Unknown and Invalid, enables the
            ' controls.
            mUserInterface.UpdateMeasurementControlState(False)
        Else
            mUserInterface.UpdateMeasurementControlState(True)
        End If

        UpdateUserInterfaceStatus()
    End Sub

    ''' <summary>
    ''' Called to configure the UI with reference to a specific version of setup
    ''' information such as the test set config, bluetooth config, etc.
    ''' Actual configuration state in the test set may be unknown at the time of the call.
    ''' </summary>
    ''' <param name="clearMeasurements">Clear the measurements if no user feedback requested</param>
    Public Sub RefreshUIActiveConfiguration(ByVal clearMeasurements As Boolean)
        GetActiveTestSetConfig()
        ConfigureUI(clearMeasurements)
    End Sub

    ''' <summary>
    ''' Called to update the measurement configuration based on user
    ''' changes to the currently selected settings file
    ''' </summary>
    ''' <param name="newMeasurementConfig">The new measurement configuration for the active settings file</param>
    Public Sub UpdateMeasConfigUI(ByVal newMeasurementConfig As MeasurementConfiguration)
        ' When no configuration is passed, the active test set's current measurement configuration
        ' is requested in its place.
        If IsNothing(newMeasurementConfig) Then
            ' Get the measurement config and update with reference to the active applicable measurements
            mTestSetContainer.ActiveTestSet.GetMeasurementConfiguration(newMeasurementConfig)
        End If

        ' Get the latest set of applicable measurements
        mTestSetContainer.ActiveTestSet.GetApplicableMeasurements(mApplicableMeasurements)

        ' Display the new measurement config and the latest applicable measurements
        Dim uiMeasConfig As New UserInterfaceBase.MeasurementConfiguration
        Convert.Mt8855ToUiMeasurementConfiguration(newMeasurementConfig, uiMeasConfig)
        mUserInterface.UpdateApplicableMeasurements(mApplicableMeasurements)
        ' This always passes True, which matches the non-clearing path of ConfigureUI.
        mUserInterface.UpdateMeasurementConfiguration(uiMeasConfig, True)
    End Sub

    ''' <summary>
    ''' Parses the specified status code against the current
    ''' TestSet type in order to give a more end-user friendly
    ''' error or warning pop-up.
    ''' </summary>
    ''' <param name="statusCode">Status code returned by the library</param>
    ''' <param name="invalidList">List of invalid settings, if any</param>
    ''' <returns>True if code handled by this method, False otherwise</returns>
    Function ReportInstrumentFailure(ByVal statusCode As StatusCode, ByVal invalidList As List(Of InvalidSettingInfo)) As Boolean
        ' The wait message is removed first, for every status code, including codes that end up
        ' showing nothing.
        mUserInterface.RemoveWaitMessage()

        Dim header As String
        Dim message As String
        ' The model name is read once from the active test set and inserted into the instrument
        ' messages below.
        Dim model As String = mTestSetContainer.ActiveTestSet.Model
        Dim displayPopUp As Boolean = True

        Select Case statusCode

            Case StatusCode.ERR_SET_INVALID_SETTINGS_STRUCTURE
                ' List of settings failures is available along with
                ' one of the validated settings structures
                ' avoid to display the same message warning
                displayPopUp = False
                ' ReportInvalidSettings shows its own "Invalid Settings" message. The generic
                ' pop-up is suppressed so the same failure is not reported twice.
                Me.ReportInvalidSettings(invalidList)


            Case StatusCode.ERR_SYS_BOOTSTRAP_RUNNING
                header = $"Incompatible {model}"
                message = $"Connected {model} is running bootstrap code."


            Case StatusCode.ERR_SYS_TESTSET_INCOMPATIBLE
                header = $"Incompatible {model}"
                message = $"Connected {model} is incompatible with the Class Library."

            Case StatusCode.ERR_SYS_FILE_CORRUPT
                header = "File Access Error"
                message = "File data corrupt."

            Case StatusCode.ERR_SYS_FILE_INVALID
                header = "File Access Error"
                message = "File data invalid."

            Case StatusCode.ERR_SYS_FILE_PATH
                header = "File Access Error"
                message = "File path invalid."

            Case StatusCode.ERR_SYS_TESTSET_NOCONNECTION
                header = $"{model} Communication Error"
                message = $"No {model} connected."

            Case StatusCode.ERR_SYS_TESTSET_NORESPONSE
                header = $"{model} Communication Error"
                message = $"Failed to communicate with {model}."

            Case StatusCode.ERR_SET_FILE_TAMPERED
                header = "File Access Error"
                message = "Unable to load this file as the CRC Check has failed." & vbCrLf & "User editing of the file is not allowed."

            Case StatusCode.ERR_SET_VERSION_INCOMPATIBLE
                header = "File Access Error"
                message = "The version of the file is incompatible."

            Case StatusCode.ERR_SET_NEWER_FILE
                header = "File Access Error"
                message = "The file is was created with a newer version of BlueAudio and cannot be used."

            Case StatusCode.ERR_SET_OLDER_FILE
                header = "File Access Error"
                message = "The file is was created with an older version of BlueAudio and cannot be used."
        End Select

        ' A status code that matches no case leaves header as Nothing, so it produces no pop-up at
        ' all. The invalid-settings case is also skipped here because ReportInvalidSettings has
        ' already shown its own message.
        If displayPopUp AndAlso header IsNot Nothing Then
            ' Display the error or warning message
            mUserInterface.DisplayMessage(header, message, MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
        End If

        ' Returns True only for the invalid-settings, incompatible and bootstrap codes. File and
        ' communication errors still show their pop-up but return False, as does any code not
        ' listed in the Select Case.
        If Not statusCode = StatusCode.ERR_SET_INVALID_SETTINGS_STRUCTURE And Not statusCode = StatusCode.ERR_SYS_TESTSET_INCOMPATIBLE And Not statusCode = StatusCode.ERR_SYS_BOOTSTRAP_RUNNING Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Method used whenever the Library indicates a file load or change
    ''' failed due to invalid settings information.  This method translates
    ''' the raw API error code into a more user-readable format and passes
    ''' this to the UI
    ''' </summary>
    ''' <param name="invalidList">List of invalid settings</param>
    Sub ReportInvalidSettings(ByVal invalidList As List(Of InvalidSettingInfo))
        Dim invalidSettingsText As StringBuilder = New StringBuilder(String.Empty)
        ' A Nothing list shows no message at all. An empty list still shows an "Invalid Settings"
        ' box with no text.
        If Not IsNothing(invalidList) Then

            ' Parse the codes in the invalid list into a single message and
            ' pass it to the UI
            Dim firstItem As Boolean = True
            For Each info In invalidList
                ' Each entry ends with its own line break, so this extra AppendLine leaves a blank
                ' line between entries. For example, entries A and B give "A", a blank line, then
                ' "B".
                If Not firstItem Then
                    invalidSettingsText.AppendLine() ' Separator between invalid settings
                Else
                    firstItem = False
                End If

                Select Case info.status
                    Case SettingsStatusCode.ERR_OUT_OF_RANGE_INTEGER
                        invalidSettingsText.AppendLine(GetErrorTextFromSettingsID(info.settingId))
                        invalidSettingsText.AppendLine(info.information1 & " " & info.information2)

                    Case SettingsStatusCode.ERR_OUT_OF_RANGE
                        invalidSettingsText.AppendLine("The " & GetErrorTextFromSettingsID(info.settingId) & " must be in the range:")
                        invalidSettingsText.AppendLine(vbTab & info.information1 & " to " & info.information2)

                    Case SettingsStatusCode.ERR_NOT_POWER_OF_TWO
                        invalidSettingsText.AppendLine("The " & GetErrorTextFromSettingsID(info.settingId) & " must be a power of 2.")

                    Case SettingsStatusCode.ERR_STRING_TOO_SHORT
                        invalidSettingsText.AppendLine("The " & GetErrorTextFromSettingsID(info.settingId) & " must be " & info.information1 & " characters long.")

                    Case SettingsStatusCode.ERR_INVALID_ORDER
                        invalidSettingsText.AppendLine("The " & GetErrorTextFromSettingsID(info.settingId) & " values must be in ascending order.")

                    Case SettingsStatusCode.ERR_INVALID_ENTRY
                        invalidSettingsText.AppendLine("The " & GetErrorTextFromSettingsID(info.settingId) & " is not a valid entry.")

                    Case SettingsStatusCode.ERR_OUT_OF_RANGE_REFERENCE
                        invalidSettingsText.AppendLine("The Reference Frequency for the " & GetErrorTextFromSettingsID(info.settingId) & " must be in the range:")
                        invalidSettingsText.AppendLine(vbTab & info.information1 & " to " & info.information2)

                    Case SettingsStatusCode.ERR_INVALID_FILE
                        invalidSettingsText.AppendLine("The " & GetErrorTextFromSettingsID(info.settingId) & " is not a valid file name.")

                    Case SettingsStatusCode.ERR_FILE_PATH
                        invalidSettingsText.AppendLine("The " & GetErrorTextFromSettingsID(info.settingId) & " is not a valid file path.")

                    Case SettingsStatusCode.ERR_FILE_NOT_EXISTS
                        invalidSettingsText.AppendLine("The " & GetErrorTextFromSettingsID(info.settingId) & " does not exist.")

                    Case SettingsStatusCode.ERR_DATA_TOO_LARGE
                        invalidSettingsText.AppendLine("The " & GetErrorTextFromSettingsID(info.settingId) & " contains too much data.")

                    Case SettingsStatusCode.ERR_PESQ_INVALID_FILE
                        invalidSettingsText.AppendLine("The " & GetErrorTextFromSettingsID(info.settingId) & " is not a valid PESQ reference signal file.")

                    Case SettingsStatusCode.ERR_NO_ASTS_OPTION
                        invalidSettingsText.AppendLine("The " & GetErrorTextFromSettingsID(info.settingId) & " cannot be used as the ASTS Files option has not been enabled.")

                    Case SettingsStatusCode.ERR_ADDRESS_UNUSABLE
                        invalidSettingsText.AppendLine("The " & GetErrorTextFromSettingsID(info.settingId) & " cannot be used.")
                        invalidSettingsText.AppendLine(info.information1)

                    Case SettingsStatusCode.ERR_BAD_DATA
                        invalidSettingsText.AppendLine("The " & GetErrorTextFromSettingsID(info.settingId) & " does not contain valid data.")

                    Case SettingsStatusCode.ERR_CANNOT_READ
                        invalidSettingsText.AppendLine("The " & GetErrorTextFromSettingsID(info.settingId) & " could not be read.")

                    Case SettingsStatusCode.ERR_ITEM_INVALID_FOR_FILE
                        invalidSettingsText.AppendLine("The " & GetErrorTextFromSettingsID(info.settingId))
                        invalidSettingsText.AppendLine(info.information1)
                    ' Status codes with no specific wording report only the setting's name.
                    Case Else
                        'The user has modified a setting for which it is not appropriate to give information
                        invalidSettingsText.AppendLine(GetErrorTextFromSettingsID(info.settingId))
                End Select

            Next

            ' Display a message listing the invalid settings
            mUserInterface.DisplayMessage("Invalid Settings", $"{invalidSettingsText}", MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)

        End If
    End Sub

#Region "Helper Methods; should not be called from outside this file"
    ''' <summary>
    ''' The name of a setting as the user reads it: the SettingsId split into words, e.g. "Signal Level Start".
    ''' </summary>
    Private Function GetErrorTextFromSettingsID(ByVal settingId As SettingsId) As String
        Return System.Text.RegularExpressions.Regex.Replace(settingId.ToString(), "(?<=[a-z0-9])(?=[A-Z])", " ")
    End Function

    ''' <summary>
    ''' Takes in the static configuration data from the Library (mActiveConfig)
    ''' and translates it in order to set the corresponding entities in the UI
    ''' </summary>
    ''' <param name="clearMeasurements">Clear the measurements if no user feedback requested</param>
    Private Sub ConfigureUI(ByVal clearMeasurements As Boolean)
        Dim bluetoothConfig As New UserInterfaceBase.BluetoothConfiguration
        Dim dutBdAddresses As New List(Of UserInterfaceBase.DutBluetoothInfo)
        Dim measurementConfig As New UserInterfaceBase.MeasurementConfiguration
        Dim bluetoothProfileConfig As New UserInterfaceBase.BluetoothProfileConfiguration
        Dim testSetConfig As New UserInterfaceBase.TestSetConfiguration

        ' The connection history feeds both the Bluetooth configuration and the DUT address list
        ' below.
        Call Convert.Mt8855ToUiBluetoothConfiguration(mActiveConfig.bluetoothConfig, mActiveConfig.bluetoothConnectionHistory, bluetoothConfig)
        Call Convert.Mt8855ToUiBluetoothProfileConfiguration(mActiveConfig.CurrentBluetoothProfileConfig, bluetoothProfileConfig)
        Call Convert.Mt8855ToUiTestSetConfiguration(mActiveConfig.CurrentTestSetConfig, testSetConfig)
        Call Convert.Mt8855ToUiMeasurementConfiguration(mActiveConfig.CurrentMeasurementConfig, measurementConfig)
        Call Convert.Mt8855ToUiDutBluetoothInfoList(mActiveConfig.bluetoothConnectionHistory, dutBdAddresses)

        ' The calibration state is read live from the test set, not from the stored configuration.
        mUserInterface.UpdatePassThroughCalibrationState(mTestSetContainer.ActiveTestSet.PassThroughOutputLevelCalibrated)
        mUserInterface.UpdateActiveTestSetVersionInfo(GetActiveTestSetVersionInfo)
        mUserInterface.UpdateBluetoothConfiguration(bluetoothConfig)
        mUserInterface.UpdateBluetoothProfileConfiguration(bluetoothProfileConfig)
        mUserInterface.UpdateTestSetConfiguration(testSetConfig)
        mUserInterface.UpdateApplicableMeasurements(mApplicableMeasurements)

        ' The flag is inverted when forwarded: clearMeasurements = True passes False to the UI.
        If Not clearMeasurements Then
            mUserInterface.UpdateMeasurementConfiguration(measurementConfig, True)
        Else
            mUserInterface.UpdateMeasurementConfiguration(measurementConfig, False)
        End If


        mUserInterface.UpdateBluetoothConnectionHistory(dutBdAddresses)
    End Sub

    ''' <summary>
    ''' Fetches all configuration information for all testsets in the
    ''' configuration file and stores references to it in a member variable
    ''' </summary>
    Private Sub GetActiveTestSetConfig()
        ' Both the configuration and the applicable measurements must be fetched before
        ' ConfigureUI, which reads both members.
        mTestSetContainer.ActiveTestSet.GetInstrumentConfiguration(mActiveConfig)

        mTestSetContainer.ActiveTestSet.GetApplicableMeasurements(mApplicableMeasurements)
    End Sub

    ''' <summary>
    ''' Converts the versioning information for the specified
    ''' test set into a TestSetVersionInfo object which the UI can
    ''' make use of
    ''' </summary>
    Private Function GetActiveTestSetVersionInfo() As TestSetVersionInfo
        ' When not connected, the connected flag is False and every version field is an empty
        ' string.
        If Not mTestSetContainer.ActiveTestSet.TestSetConnected Then
            Return New TestSetVersionInfo(False, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty)
        End If

        Return New TestSetVersionInfo(True, mTestSetContainer.ActiveTestSet.Model, mTestSetContainer.ActiveTestSet.Serial,
            mTestSetContainer.ActiveTestSet.SystemVersion, mTestSetContainer.ActiveTestSet.ArmVersion,
            mTestSetContainer.ActiveTestSet.BTVersion, mTestSetContainer.ActiveTestSet.BTAddress)
    End Function

    ''' <summary>
    ''' Helper method to fetch the currently active TestSet's executing state
    ''' and update the UI's start button disable flags(to prevent a user from starting
    ''' measurements when setup errors exist).
    ''' </summary>
    Private Sub CheckUIStartStopButtons()
        ' Assume the start button should be disabled
        ' unless otherwise proven
        Dim uiExecutionState As TestSequenceExecutionState = TestSequenceExecutionState.DisableStartButton
        ' Without a real test set (dummy container), the start button stays disabled regardless of
        ' mode or configuration.
        If mTestSetContainer.IsDummy Then
            uiExecutionState = TestSequenceExecutionState.DisableStartButton
        Else
            ' Outside Normal mode none of the configuration checks apply. The state passed to the
            ' execution-state overload is forwarded unchanged.
            If mMeasurementMode = UserInterfaceBase.MeasurementMode.Normal Then
                ' Check for instances where we know we will definitely not be able
                ' to start measurements based upon the current configuration
                Dim config As MeasurementConfiguration = mActiveConfig.CurrentMeasurementConfig

                ' Enable the start button if we have at least 1 measurement selected
                If config.fftMeasurementEnabled _
                    Or mActiveConfig.CurrentMeasurementConfig.frequencyResponseMeasurementEnabled _
                    Or mActiveConfig.CurrentMeasurementConfig.levelMeasurementEnabled _
                    Or mActiveConfig.CurrentMeasurementConfig.sinadMeasurementEnabled _
                    Or mActiveConfig.CurrentMeasurementConfig.stereoPhaseMeasurementEnabled _
                    Or mActiveConfig.CurrentMeasurementConfig.stereoSeparationMeasurementEnabled _
                    Or mActiveConfig.CurrentMeasurementConfig.pesqMeasurementEnabled _
                    Or mActiveConfig.CurrentMeasurementConfig.thdMeasurementEnabled _
                    Or mActiveConfig.CurrentMeasurementConfig.thdPlusNMeasurementEnabled _
                    Or mActiveConfig.CurrentMeasurementConfig.thdPlusNvsFrequencyMeasurementEnabled _
                    Or mActiveConfig.CurrentMeasurementConfig.thdPlusNvsLevelMeasurementEnabled Then
                    uiExecutionState = TestSequenceExecutionState.Idle
                Else
                    uiExecutionState = TestSequenceExecutionState.DisableStartButton
                End If

                ' If we are enabling bluetooth, make sure that the dut is ready to measure
                If mActiveConfig.bluetoothConfig.bluetoothConnectionEnabled Then
                    ' A disconnected link blocks starting for every profile except A2dp. Any state
                    ' other than Disconnected or Connected, such as a connection in progress, also
                    ' blocks starting.
                    If mTestSetContainer.ActiveTestSet.ConnectionState = BluetoothConnectionState.Disconnected Then
                        If Not mActiveConfig.CurrentBluetoothProfileConfig.profileType = BluetoothProfileType.A2dp Then
                            uiExecutionState = TestSequenceExecutionState.DisableStartButton
                        End If
                    Else
                        ' Profile is not connected
                        If Not mTestSetContainer.ActiveTestSet.ConnectionState = BluetoothConnectionState.Connected Then
                            uiExecutionState = TestSequenceExecutionState.DisableStartButton
                        End If
                    End If
                End If

                ' If we are in pass through mode, make sure that we are calibrated
                If mTestSetContainer.ActiveTestSet.PassThroughModeEnabled Then
                    If mTestSetContainer.ActiveTestSet.PassThroughOutputLevelCalibrated = False Then
                        uiExecutionState = TestSequenceExecutionState.DisableStartButton
                    End If
                End If

                ' This check runs last, so running measurements report Running even if an earlier
                ' check had disabled the start button.
                If (mTestSetContainer.ActiveTestSet.MeasurementsRunning) Then
                    uiExecutionState = TestSequenceExecutionState.Running
                End If

            Else
                ' The UserInterface object should take care of disabling everything
                ' except for calibrations/tests we can run in expert mode
                uiExecutionState = mExecutionState
            End If
        End If

        mUserInterface.UpdateMeasurementControlForm(mMeasurementMode, uiExecutionState, False)
    End Sub

    ''' <summary>
    ''' Helper method to update the state of the status bar when necessary
    ''' </summary>
    Private Sub UpdateUserInterfaceStatus()
        Dim role As UserInterfaceBase.MT8855ProfileRole
        Dim status As TestSetCodeStatus
        Dim audioState As UserInterfaceBase.AudioPathState
        Dim btConfig As New BluetoothConfiguration
        Dim profileConfig As New BluetoothProfileConfiguration
        Dim phantomPower As PhantomPowerStatus
        Dim testSetConfig As New TestSetConfiguration
        ' If the current test set state matches no case below, the status bar shows
        ' TestSetUnknown.
        Dim uiTestSetState As UserInterfaceBase.TestSetState = UserInterfaceBase.TestSetState.TestSetUnknown

        ' These three configurations are queried from the test set on every update, independently
        ' of mActiveConfig.
        mTestSetContainer.ActiveTestSet.GetBluetoothProfile(profileConfig)
        mTestSetContainer.ActiveTestSet.GetBluetoothConfiguration(btConfig)
        mTestSetContainer.ActiveTestSet.GetTestSetConfiguration(testSetConfig)

        'Get TestSetConnection Status
        Select Case mTestSetContainer.ActiveTestSet.CurrentTestSetState
            Case TestSetState.NotConfigured
                ' With no test sets in the container, the code type cannot be queried.
                If mTestSetContainer.Count = 0 Then
                    uiTestSetState = UserInterfaceBase.TestSetState.TestSetUnknown
                Else
                    Dim opStatus As StatusCode = mTestSetContainer.ActiveTestSet.GetCodeType(mTestSetContainer.ActiveTestSet.Serial, status)

                    If opStatus = StatusCode.SUCCESS Then
                        ' Bootstrap code is shown as NotConfigured even if the compatibility
                        ' status reports COMPATIBLE.
                        If status = TestSetCodeStatus.BOOTSTRAP_SOFTWARE Then
                            uiTestSetState = UserInterfaceBase.TestSetState.NotConfigured
                        ElseIf mTestSetContainer.ActiveTestSet.TestSetCompatibility = TestSetCompatibilityStatus.COMPATIBLE Then
                            uiTestSetState = UserInterfaceBase.TestSetState.Ready
                        Else
                            uiTestSetState = UserInterfaceBase.TestSetState.Incompatible
                        End If
                    Else
                        ' This should never happen unless the serial number is corrupt
                        ' But it must be handled.
                        uiTestSetState = UserInterfaceBase.TestSetState.Ready
                    End If
                End If
            Case TestSetState.DisconnectingTestSet
                uiTestSetState = UserInterfaceBase.TestSetState.Disconnecting
            Case TestSetState.ConnectingTestSet
                uiTestSetState = UserInterfaceBase.TestSetState.Connecting
            Case TestSetState.ConfiguringTestSet
                uiTestSetState = UserInterfaceBase.TestSetState.Configuring
            Case TestSetState.ReconnectingTestSet
                uiTestSetState = UserInterfaceBase.TestSetState.Reconnecting
            Case TestSetState.Unknown
                uiTestSetState = UserInterfaceBase.TestSetState.Unknown
            Case TestSetState.Connected
                ' Uses the Bluetooth configuration queried just above, not mActiveConfig.
                If btConfig.bluetoothConnectionEnabled Then
                    uiTestSetState = UserInterfaceBase.TestSetState.BluetoothEnabled
                Else
                    uiTestSetState = UserInterfaceBase.TestSetState.Connected
                End If
            Case TestSetState.Invalid
                uiTestSetState = UserInterfaceBase.TestSetState.Invalid
        End Select

        'Get Phantom Power Status
        If testSetConfig.phantomPowerOn = True Then
            phantomPower = PhantomPowerStatus.ON
        Else
            phantomPower = PhantomPowerStatus.OFF
        End If

        'Get the audio state
        Select Case uiTestSetState
            ' An Unknown audio path is reported only when the test set is in one of these states
            ' and the Bluetooth link is Connected. Every other combination is reported as
            ' NotAttached, and no other audio path state is produced here.
            Case UserInterfaceBase.TestSetState.Unknown, UserInterfaceBase.TestSetState.BluetoothEnabled, UserInterfaceBase.TestSetState.Invalid
                If mTestSetContainer.ActiveTestSet.ConnectionState = BluetoothConnectionState.Connected Then
                    audioState = UserInterfaceBase.AudioPathState.Unknown
                Else
                    audioState = UserInterfaceBase.AudioPathState.NotAttached
                End If
            Case Else
                audioState = UserInterfaceBase.AudioPathState.NotAttached
        End Select

        'Get Profile Role
        Select Case profileConfig.profileType
            Case BluetoothProfileType.A2dp
                Select Case profileConfig.a2dpRole
                    Case A2dpTestSetRole.Source
                        role = UserInterfaceBase.MT8855ProfileRole.MT8855BABluePro
                    Case A2dpTestSetRole.Sink
                        role = UserInterfaceBase.MT8855ProfileRole.MT8855VABluePro
                End Select
            Case BluetoothProfileType.HfHs
                Select Case profileConfig.hsHfRole
                    Case HsHfTestSetRole.HandsFree
                        role = UserInterfaceBase.MT8855ProfileRole.MT8855BABlueHf
                    Case HsHfTestSetRole.Headset
                        role = UserInterfaceBase.MT8855ProfileRole.MT8855VABlueHf
                End Select
            Case BluetoothProfileType.Ag
                ' The Ag profile reads the same hsHfRole field as HfHs, but maps it to the Ag
                ' roles.
                Select Case profileConfig.hsHfRole
                    Case HsHfTestSetRole.HandsFree
                        role = UserInterfaceBase.MT8855ProfileRole.MT8855BABlueAg
                    Case HsHfTestSetRole.Headset
                        role = UserInterfaceBase.MT8855ProfileRole.MT8855VABlueAg
                End Select
            Case BluetoothProfileType.Lea
                Select Case profileConfig.testSetFunction
                    Case TestSetFunction.Transmitter
                        role = UserInterfaceBase.MT8855ProfileRole.MT8855VALea
                    Case TestSetFunction.Receiver
                        role = UserInterfaceBase.MT8855ProfileRole.MT8855BALea
                End Select
        End Select

        mUserInterface.UpdateStatus(uiTestSetState, audioState, role, phantomPower)
    End Sub
#End Region
End Class
