' Part of the main window: it keeps the toolbar buttons, the instrument menus and the child forms
' in step with the measurement mode and the test-sequence execution state, and passes
' configuration, results and test-set attachment on to the child forms. The Update methods are
' called from outside the form. Each one first changes the form's own controls and then forwards
' the change to whichever child forms exist. A second thread shows a wait message.
' DisplayWaitMessage and RemoveWaitMessage share the mWaitTxt, mWaitOver and mWaitFormThread
' fields, so they must be called in pairs. The delegates at the end give the signatures of the
' form's event handlers.
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets the toolbar and menus for one mode and state. The dialog is rebuilt only when the mode
    ''' really changes, or when an earlier rebuild is still pending and pass-through is on.
    ''' Otherwise only the file menu is refreshed. The child forms hear about the state last, after
    ''' this form's controls are set.
    ''' </summary>
    Public Sub UpdateMeasurementControlForm(ByVal measurementMode As MeasurementMode, _
                                            ByVal executionState As TestSequenceExecutionState, _
                                            Optional ByVal UIDisabled As Boolean = False)
        Dim runControlsFree As Boolean
        ' A new mode is stored first, so the control form and ConfigureDialogForMeasurementMode
        ' both see it. The rebuild meets any pending mDialogConfigRequired, so that flag is
        ' cleared here.
        If measurementMode <> mMeasurementMode Then
            mMeasurementMode = measurementMode
            If IsNothing(mMeasurementControlForm) = False Then
                mMeasurementControlForm.UpdateMeasurementMode(mMeasurementMode)
            End If
            ConfigureDialogForMeasurementMode(mMeasurementMode)
            mDialogConfigRequired = False
            mGeneralDialogUpdateAllowed = True
        Else
            ConfigureFileMenu()
        End If
        ' A rebuild that is still pending runs only while pass-through is on. Without pass-through
        ' the flag stays set, and the rebuild is tried again on each later call.
        If mDialogConfigRequired = True Then
            If mMeasurementControlForm.PassThroughEnabled Then
                ConfigureDialogForMeasurementMode(mMeasurementMode)
                mDialogConfigRequired = False
                mGeneralDialogUpdateAllowed = True
            End If
        End If
        ' In pass-through the Run Continuous button is the only run button, so its tooltip becomes
        ' plain "Run".
        If mMeasurementControlForm.PassThroughEnabled Then
            RunContinuousToolStripButton.ToolTipText = "Run"
        Else
            RunContinuousToolStripButton.ToolTipText = "Run Continuous"
        End If
        ' During a waveform transfer all four run buttons are disabled, whatever the mode. Only
        ' visibility and the instrument menus depend on the other inputs.
        If executionState = TestSequenceExecutionState.waveformTransfer Then
            ' waveform transfer in process - disable the run controls
            RunContinuousToolStripButton.Enabled = False
            RunOnceToolStripButton.Enabled = False
            StopToolStripButton.Enabled = False
            CalibrateToolStripButton.Enabled = False
            RunOnceToolStripButton.Visible = True
            CalibrateToolStripButton.Visible = False
            ' UIDisabled decides only the three instrument menu items here. While the UI is
            ' enabled, pass-through still shows Calibrate in place of Run Once and enables it,
            ' even during the transfer.
            If UIDisabled Then
                ' UI is disabled so disable all file access menus
                MT8855AFirmwareUpdateToolStripMenuItem.Enabled = False
                MT8855ALcdSettingsToolStripMenuItem.Enabled = False
                DisplayDatabaseQueryToolStripMenuItem.Enabled = False
            Else
                MT8855AFirmwareUpdateToolStripMenuItem.Enabled = True
                MT8855ALcdSettingsToolStripMenuItem.Enabled = True
                DisplayDatabaseQueryToolStripMenuItem.Enabled = True
                If mMeasurementControlForm.PassThroughEnabled Then
                    RunOnceToolStripButton.Visible = False
                    RunOnceToolStripButton.Enabled = False
                    CalibrateToolStripButton.Visible = True
                    CalibrateToolStripButton.Enabled = True
                End If
            End If
        Else
            ' The flag is used below as "the run controls are free": True only when Idle (ready
            ' to start); Active and every other state leave it False.
            Select Case executionState
                Case TestSequenceExecutionState.Idle
                    runControlsFree = True
                Case TestSequenceExecutionState.Active
                    runControlsFree = False
            End Select
            ' In pass-through, Calibrate takes the place of Run Once. Script mode disables every
            ' pass-through run control whatever the state. Otherwise Run Continuous and Calibrate
            ' follow runControlsFree, and Stop is its opposite. Example: state Active in
            ' Continuous mode gives Run Continuous off, Calibrate off and Stop on.
            If mMeasurementControlForm.PassThroughEnabled = True Then
                RunOnceToolStripButton.Visible = False
                CalibrateToolStripButton.Visible = True
                RunOnceToolStripButton.Enabled = False
                If mMeasurementMode = MeasurementMode.Script Then
                    RunContinuousToolStripButton.Enabled = False
                    StopToolStripButton.Enabled = False
                    CalibrateToolStripButton.Enabled = False
                Else
                    RunContinuousToolStripButton.Enabled = runControlsFree
                    CalibrateToolStripButton.Enabled = runControlsFree
                    StopToolStripButton.Enabled = Not (runControlsFree)
                End If
            Else
                ' Without pass-through, Script mode blocks only Run Continuous, so Run Once stays
                ' usable. Example: state Idle in Script mode gives Run Continuous off, Run Once on
                ' and Stop off.
                RunOnceToolStripButton.Visible = True
                CalibrateToolStripButton.Visible = False
                If mMeasurementMode = MeasurementMode.Script Then
                    RunContinuousToolStripButton.Enabled = False
                Else
                    RunContinuousToolStripButton.Enabled = runControlsFree
                End If
                RunOnceToolStripButton.Enabled = runControlsFree
                StopToolStripButton.Enabled = Not (runControlsFree)
            End If

            ' Enable/disable the menu save commands based on the execution state
            mFrequencyResponseMeasurementResultForm.MenuSaveEnable(runControlsFree)
            mFFTMeasurementResultForm.MenuSaveEnable(runControlsFree)
            mThdPlusNvsFrequencyMeasurementResultForm.MenuSaveEnable(runControlsFree)
            mThdPlusNvsLevelMeasurementResultForm.MenuSaveEnable(runControlsFree)

            ' Firmware update, LCD settings and database query follow the same rule: available
            ' only in Idle.
            MT8855AFirmwareUpdateToolStripMenuItem.Enabled = runControlsFree
            MT8855ALcdSettingsToolStripMenuItem.Enabled = runControlsFree
            DisplayDatabaseQueryToolStripMenuItem.Enabled = runControlsFree
        End If
        ' The control form is given the raw state and the UIDisabled flag, so it can apply its own
        ' rules instead of the toolbar's.
        If (IsNothing(mMeasurementControlForm) = False) Then
            mMeasurementControlForm.UpdateTestSequenceExecutionState(executionState, UIDisabled)
        End If
        If IsNothing(mAudioLevelsForm) = False Then
            mAudioLevelsForm.UpdateTestSequenceExecutionState(executionState)
        End If
    End Sub

    ''' <summary>
    ''' The configuration is stored even when no child form is open. It is then forwarded to the
    ''' control, audio-levels and frequency-response forms only; the THD+N and FFT forms are not
    ''' sent it here.
    ''' </summary>
    Public Sub UpdateTestSetConfiguration(ByVal testSetConfiguration As TestSetConfiguration)

        mTestSetConfiguration = testSetConfiguration

        If IsNothing(mMeasurementControlForm) = False Then
            mMeasurementControlForm.UpdateTestSetConfiguration(testSetConfiguration)
        End If
        If IsNothing(mAudioLevelsForm) = False Then
            mAudioLevelsForm.UpdateTestSetConfiguration(testSetConfiguration)
        End If
        If IsNothing(mFrequencyResponseMeasurementResultForm) = False Then
            mFrequencyResponseMeasurementResultForm.updateTestSetConfiguration(testSetConfiguration)
        End If

    End Sub

    ''' <summary>
    ''' Results arriving while the matching result form does not exist are dropped and not kept for
    ''' later.
    ''' </summary>
    Public Sub UpdateThdPlusNvsFrequencyMeasurementResults(ByVal thdPlusNvsFrequencyMeasurementResult As ThdPlusNvsFrequencyMeasurementResult)
        If IsNothing(mThdPlusNvsFrequencyMeasurementResultForm) = False Then
            mThdPlusNvsFrequencyMeasurementResultForm.UpdateThdPlusNvsFrequencyMeasurementResults(thdPlusNvsFrequencyMeasurementResult)
        End If
    End Sub

    Public Sub UpdateThdPlusNvsLevelMeasurementResults(ByVal thdPlusNvsLevelMeasurementResult As ThdPlusNvsLevelMeasurementResult)
        If IsNothing(mThdPlusNvsLevelMeasurementResultForm) = False Then
            mThdPlusNvsLevelMeasurementResultForm.UpdateThdPlusNvsLevelMeasurementResults(thdPlusNvsLevelMeasurementResult)
        End If
    End Sub

    Public Sub UpdateTestSetAttachment(ByVal testSetAttached As Boolean)
        If mMeasurementControlForm Is Nothing = False Then
            mMeasurementControlForm.UpdateTestSetAttachment(testSetAttached)
        End If
    End Sub

    ''' <summary>
    ''' Each call disables the UI, shows the wait cursor and stores the text. A new thread is
    ''' started only when none exists, so a repeated call reuses the running thread and only
    ''' replaces mWaitTxt. mWaitOver is cleared before the thread starts, so the new thread never
    ''' sees a stale True from an earlier RemoveWaitMessage.
    ''' </summary>
    Public Sub DisplayWaitMessage(ByVal txt As String)

        UpdateUIState(False)
        Me.TopLevelControl.Cursor = Cursors.WaitCursor
        mWaitTxt = txt
        mWaitOver = False
        If mWaitFormThread Is Nothing Then
            mWaitFormThread = New Threading.Thread(AddressOf DisplayWaitForm)
            mWaitFormThread.Start()
        End If
        ' Pumps pending window messages so the disabled controls and wait cursor are painted
        ' before the caller goes on with its long work on this thread.
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' mWaitOver is set before Join, and Join blocks the calling thread until DisplayWaitForm
    ''' returns. Clearing the field afterwards lets the next DisplayWaitMessage start a fresh
    ''' thread. The cursor and UI are restored even when no thread was running.
    ''' </summary>
    Public Sub RemoveWaitMessage()

        If mWaitFormThread Is Nothing = False Then
            mWaitOver = True
            mWaitFormThread.Join()
            mWaitFormThread = Nothing
        End If
        Me.TopLevelControl.Cursor = Cursors.Default
        UpdateUIState(True)

    End Sub

    ''' <summary>
    ''' Does nothing while the debug-log control has not been created.
    ''' </summary>
    Public Sub UpdateDebugLogForm(ByVal DebugLogStatus As DebugLogStatusStruct)

        If IsNothing(mDebugLogControl) Then
            Return
        End If
        mDebugLogControl.DebugLogSizeLabel.Text = DebugLogStatus.LogSize.ToString
        ' A ProgressBar's Value must lie between Minimum and Maximum or its setter throws. Maximum
        ' is therefore taken from LogSize before Value is set from Progress. Example: LogSize 4096
        ' and Progress 1024 show a bar one quarter full.
        mDebugLogControl.DebugLogSavingProgressBar.Maximum = DebugLogStatus.LogSize
        mDebugLogControl.DebugLogSavingProgressBar.Value = DebugLogStatus.Progress
        ' Update repaints the bar at once instead of waiting for the message loop, so progress
        ' shows even if the caller is busy on this thread.
        mDebugLogControl.DebugLogSavingProgressBar.Update()

    End Sub

    ''' <summary>
    ''' Handler signatures for the form's events. Most follow the sender and event-args pattern; the
    ''' few that break it are marked below.
    ''' </summary>
    Public Delegate Sub ActiveTestSetChangedUpdatedEventHandler(ByVal sender As Object, ByVal e As ActiveTestSetChangedEventArgs)
    Public Delegate Sub AutomatedCalibrationStartRequestedEventHandler(ByVal sender As Object, ByVal e As CalibrationEventArgs)
    Public Delegate Sub AutomatedCalibrationStopRequestedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub BluetoothConfigurationUpdatedEventHandler(ByVal sender As Object, ByVal e As BluetoothConfigurationUpdatedEventArgs)
    Public Delegate Sub BluetoothConnectionEnableUpdatedEventHandler(ByVal sender As Object, ByVal e As BluetoothConnectionEnableUpdatedEventArgs)
    Public Delegate Sub BluetoothConnectionHistoryRequestedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub BluetoothConnectionRequestedEventHandler(ByVal sender As Object, ByVal e As BluetoothConnectionRequestedEventArgs)
    Public Delegate Sub BluetoothDisconnectionRequestedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub BluetoothInquiryCancelRequestedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub BluetoothInquiryRequestedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub BluetoothProfileConfigurationUpdatedEventHandler(ByVal sender As Object, ByVal e As BluetoothProfileConfigurationUpdatedEventArgs)
    Public Delegate Sub CalibrationDataRequestedEventHandler(ByVal sender As Object, ByVal e As CalibrationEventArgs)
    Public Delegate Sub CalibrationDataUpdatedEventHandler(ByVal sender As Object, ByVal e As CalibrationEventArgs)
    Public Delegate Sub CheckForTestSetsEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub CloseRequestedEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
    Public Delegate Sub CurrentEnabledOptionsRequestedEventHandler(ByVal sender As Object, ByVal e As CurrentEnabledOptionsRequestedEventArgs)
    Public Delegate Sub DatabaseDisplayReportEventHandler(ByVal sender As Object, ByVal e As DatabaseDisplayReportEventArgs)
    Public Delegate Sub DatabaseFileLoadRequestedEventHandler(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs)
    Public Delegate Sub DatabaseFileNameRequestedEventHandler(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs)
    Public Delegate Sub DatabaseQueryUpdatedEventHandler(ByVal sender As Object, ByVal e As DatabaseQueryUpdatedEventArgs)
    Public Delegate Sub DatabaseStatusEventHandler(ByVal sender As Object, ByVal e As DatabaseStatusEventArgs)
    Public Delegate Sub DisableAllOptionsRequestedEventHandler(ByVal sender As Object, ByVal e As DisableAllOptionsRequestedEventArgs)
    Public Delegate Sub DisableOptionRequestedEventHandler(ByVal sender As Object, ByVal e As DisableOptionRequestedEventArgs)
    ''' <summary>
    ''' Takes no arguments, so a handler learns nothing about the sender.
    ''' </summary>
    Public Delegate Sub DisplayFirmwareLoaderEventHandler()
    Public Delegate Sub DutMicrophoneLevelUpdatedEventHandler(ByVal sender As Object, ByVal e As AudioLevelUpdatedEventArgs)
    Public Delegate Sub DutSpeakerLevelUpdatedEventHandler(ByVal sender As Object, ByVal e As AudioLevelUpdatedEventArgs)
    Public Delegate Sub EnableOptionRequestedEventHandler(ByVal sender As Object, ByVal e As EnableOptionRequestedEventArgs)
    ''' <summary>
    ''' Export passes ExportOptions as a third argument next to the file-access args, not inside
    ''' them.
    ''' </summary>
    Public Delegate Sub ExportResultsRequestedEventHandler(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs, ByVal exportOptions As ExportOptions)
    Public Delegate Sub FileLoadRequestedEventHandler(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs)
    Public Delegate Sub FileSaveRequestedEventHandler(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs)
    Public Delegate Sub FrequencyResponseMeasurementReferenceDataFileLoadRequestedEventHandler(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs)
    ''' <summary>
    ''' leftData is a separate flag telling the handler which channel's data the request is for.
    ''' </summary>
    Public Delegate Sub FrequencyResponseMeasurementReferenceDataFileSaveRequestedEventHandler(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs, ByVal leftData As Boolean)
    Public Delegate Sub LogControlRequestedEventHandler(ByVal sender As Object, ByVal e As LogControlArgs)
    Public Delegate Sub MeasurementConfigurationUpdatedEventHandler(ByVal sender As Object, ByVal e As MeasurementConfigurationUpdatedEventArgs)
    Public Delegate Sub MeasurementModeChangeRequestedEventHandler(ByVal sender As Object, ByVal e As MeasurementModeChangeRequestedEventArgs)
    Public Delegate Sub PassThroughCalibrationRequestedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub PresetInstrumentRequestedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub RescanInstrumentsRequestedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' The PESQ calibration handlers carry no sender. They return their outcome through the ByRef
    ''' status, so the raiser can read a StatusCode once the handler returns.
    ''' </summary>
    Public Delegate Sub SaveAutomaticPesqCalibrationEventHandler(ByVal filename As String, ByRef status As StatusCode)
    Public Delegate Sub SaveManualPesqCalibrationEventHandler(ByVal filename As String, ByRef status As StatusCode)
    Public Delegate Sub SendAtCommandRequestedEventHandler(ByVal sender As Object, ByVal e As SendAtCommandRequestedEventArgs)
    Public Delegate Sub SpeakerCalDataFileSaveRequestedEventHandler(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs, ByVal leftData As Boolean)
    ''' <summary>
    ''' The automatic start takes only the status, while the manual start below also passes a
    ''' voltage.
    ''' </summary>
    Public Delegate Sub StartAutomaticPesqCalibrationEventHandler(ByRef status As StatusCode)
    Public Delegate Sub StartManualPesqCalibrationEventHandler(ByVal voltage As Single, ByRef status As StatusCode)
    Public Delegate Sub SystemModeUpdatedEventHandler(ByVal sender As Object, ByVal e As SystemModeUpdatedEventArgs)
    ''' <summary>
    ''' Passes the test-case index and loop count directly instead of in an event-args object.
    ''' </summary>
    Public Delegate Sub TestCaseLoopCounterUpdatedEventHandler(ByVal sender As Object, ByVal testCaseIndex As Integer, ByVal loopCount As Integer)
    Public Delegate Sub TestPlanAddTestCaseRequestedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TestPlanDuplicateTestCaseRequestedEventHandler(ByVal sender As Object, ByVal e As TestPlanDuplicateTestCaseRequestedEventArgs)
    Public Delegate Sub TestPlanEditTestCaseRequestedEventHandler(ByVal sender As Object, ByVal e As TestPlanEditTestCaseRequestedEventArgs)
    Public Delegate Sub TestPlanEditTestPlanRequestedEventHandler(ByVal sender As Object, ByVal e As TestPlanEditTestPlanRequestedEventArgs)
    Public Delegate Sub TestPlanRemoveTestCaseRequestedEventHandler(ByVal sender As Object, ByVal e As TestPlanRemoveTestCaseRequestedEventArgs)
    Public Delegate Sub TestSequenceExecutionStateChangeRequestedEventHandler(ByVal sender As Object, ByVal e As TestSequenceExecutionStateChangeRequestedEventArgs)
    Public Delegate Sub TestSetConfigurationUpdatedEventHandler(ByVal sender As Object, ByVal e As TestSetConfigurationUpdatedEventArgs)
    Public Delegate Sub TestSetLcdContrastUpdateRequestedEventHandler(ByVal sender As Object, ByVal e As TestSetLcdContrastUpdateRequestedEventArgs)
    Public Delegate Sub TestSetMonitorLevelUpdatedEventHandler(ByVal sender As Object, ByVal e As AudioLevelUpdatedEventArgs)
    Public Delegate Sub TestSetOutputLevelUpdatedEventHandler(ByVal sender As Object, ByVal e As AudioLevelUpdatedEventArgs)
    ''' <summary>
    ''' Passes the raw window Message, so a handler can read the device-change notification's
    ''' parameters itself.
    ''' </summary>
    Public Delegate Sub USBDeviceChangeEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.Message)
    ''' <summary>
    ''' A parameterless delegate kept next to CheckForTestSetsEventHandler, which carries sender and
    ''' args.
    ''' </summary>
    Public Delegate Sub delCheckForTestSets()

End Class
