' Turns the main window's menu, tool strip and child-window actions into outgoing events, and lays
' out the window for the current measurement mode. Each Protected On* method wraps one RaiseEvent,
' and the click handlers and child-form relay handlers reach subscribers only through them. Many
' requests are answered through the argument object, such as Status, FileRequestFailed or
' EditFailed, so callers read those fields after raising. ConfigureDialogForMeasurementMode and
' ConfigureFileMenu work from mMeasurementMode, the Bluetooth configuration and the per-window
' visible-state fields. The window toggle handlers keep those visible-state fields up to date so
' that layout changes can restore what the user last chose.
#Region "Option and Imports Statements"

Option Strict On
Option Explicit On
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio
Imports Rendalor.SELNOVAN.MT8855x.TestSet

#End Region


Partial Public Class MainForm
  Inherits System.Windows.Forms.Form

#Region "From UserInterfaceBase event definitions"

#End Region

#Region "From UserInterfaceBase event handling methods"

#End Region

#Region "From OptionHandler event handling methods"

#End Region

#Region "Event raising methods"
  ''' <summary>
  ''' Relays the inquiry cancel request with the sender replaced by this form, so subscribers always
  ''' see the main window as the source, not the child form that started the request.
  ''' </summary>
  Protected Sub OnBluetoothInquiryCancelRequested(ByVal e As System.EventArgs)
    RaiseEvent BluetoothInquiryCancelRequested(Me, e)
  End Sub

  Protected Sub OnBluetoothProfileConfigurationUpdated(ByVal e As BluetoothProfileConfigurationUpdatedEventArgs)
    RaiseEvent BluetoothProfileConfigurationUpdated(Me, e)
  End Sub

  Protected Sub OnCalibrationDataRequested(ByVal e As CalibrationEventArgs)
    RaiseEvent CalibrationDataRequested(Me, e)
  End Sub

  Protected Sub OnCalibrationDataUpdated(ByVal e As CalibrationEventArgs)
    RaiseEvent CalibrationDataUpdated(Me, e)
  End Sub

  ''' <summary>
  ''' Subscribers receive the FormClosingEventArgs object itself, so anything they set on it, such
  ''' as Cancel, is visible to the code that raised the request.
  ''' </summary>
  Protected Sub OnCloseRequested(ByVal e As System.Windows.Forms.FormClosingEventArgs)
    RaiseEvent CloseRequested(Me, e)
  End Sub

  Protected Sub OnCheckForTestSets()
    ' Raised with Nothing as the event data, so subscribers must not read members of the second
    ' argument.
    RaiseEvent CheckForTestSets(Me, Nothing)
  End Sub

  Protected Sub OnDatabaseFileLoadRequested(ByVal e As FileAccessRequestedEventArgs)
    RaiseEvent DatabaseFileLoadRequested(Me, e)
  End Sub

  Protected Sub OnDatabaseFileNameRequested(ByVal e As FileAccessRequestedEventArgs)
    RaiseEvent DatabaseFileNameRequested(Me, e)
  End Sub

  Protected Sub OnDutMicrophoneLevelUpdated(ByVal e As AudioLevelUpdatedEventArgs)
    RaiseEvent DutMicrophoneLevelUpdated(Me, e)
  End Sub

  Protected Sub OnDeviceChange(ByVal e As System.Windows.Forms.Message)
    ' The message is a structure passed ByVal, so subscribers get a copy and cannot change what
    ' the base WndProc goes on to process.
    RaiseEvent USBDeviceChange(Me, e)
  End Sub

  ''' <summary>
  ''' Hands the device change notifications that Windows sends to this window on to OnDeviceChange.
  ''' </summary>
  Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
    ' The message is forwarded before base processing and is never swallowed; MyBase.WndProc still
    ' runs for every message, device change or not.
    If m.Msg = WM_DEVICECHANGE Then OnDeviceChange(m)
    MyBase.WndProc(m)
  End Sub

  Protected Sub OnDutSpeakerLevelUpdated(ByVal e As AudioLevelUpdatedEventArgs)
    RaiseEvent DutSpeakerLevelUpdated(Me, e)
  End Sub

  Protected Sub OnExportResultsRequested(ByVal e As FileAccessRequestedEventArgs, ByVal exportOptions As MT8855.ExportOptions)
    ' Both the export menu and the per-window save relays pass through here, and the export option
    ' tells subscribers which result set to write to the path in e.
    RaiseEvent ExportResultsRequested(Me, e, exportOptions)
  End Sub

  Protected Sub OnFileLoadRequested(ByVal e As FileAccessRequestedEventArgs)
    RaiseEvent FileLoadRequested(Me, e)
  End Sub

  Protected Sub OnFileSaveRequested(ByVal e As FileAccessRequestedEventArgs)
    RaiseEvent FileSaveRequested(Me, e)
  End Sub

  Protected Sub OnFrequencyResponseMeasurementReferenceDataFileSaveRequested(ByVal e As FileAccessRequestedEventArgs, ByVal LeftData As Boolean)
    ' LeftData is passed through unchanged so subscribers can tell which channel's reference data
    ' the file is meant for.
    RaiseEvent FrequencyResponseMeasurementReferenceDataFileSaveRequested(Me, e, LeftData)
  End Sub

  Protected Sub OnFrequencyResponseMeasurementReferenceDataFileLoadRequested(ByVal e As FileAccessRequestedEventArgs)
    RaiseEvent FrequencyResponseMeasurementReferenceDataFileLoadRequested(Me, e)
  End Sub

  Protected Sub OnSpeakerCalDataFileSaveRequested(ByVal e As FileAccessRequestedEventArgs, ByVal LeftData As Boolean)
    RaiseEvent SpeakerCalDataFileSaveRequested(Me, e, LeftData)
  End Sub

  Protected Sub OnMeasurementConfigurationUpdated(ByVal e As MeasurementConfigurationUpdatedEventArgs)
    RaiseEvent MeasurementConfigurationUpdated(Me, e)
  End Sub

  Protected Sub OnMeasurementModeChangeRequested(ByVal e As MeasurementModeChangeRequestedEventArgs)
    RaiseEvent MeasurementModeChangeRequested(Me, e)
  End Sub

  Protected Sub OnSendAtCommandRequested(ByVal e As SendAtCommandRequestedEventArgs)
    RaiseEvent SendAtCommandRequested(Me, e)
  End Sub

  Protected Sub OnTestCaseLoopCounterUpdated(ByVal testCaseIndex As Integer, ByVal loopCount As Integer)
    ' Passes the index and count as plain integers rather than an EventArgs object, so subscribers
    ' use the event's own three-parameter signature.
    RaiseEvent TestCaseLoopCounterUpdated(Me, testCaseIndex, loopCount)
  End Sub

  Protected Sub OnTestPlanAddTestCaseRequested(ByVal e As System.EventArgs)
    RaiseEvent TestPlanAddTestCaseRequested(Me, e)
  End Sub

  Protected Sub OnTestPlanDuplicateTestCaseRequested(ByVal e As TestPlanDuplicateTestCaseRequestedEventArgs)
    RaiseEvent TestPlanDuplicateTestCaseRequested(Me, e)
  End Sub

  Protected Sub OnTestPlanEditTestCaseRequested(ByVal e As TestPlanEditTestCaseRequestedEventArgs)
    RaiseEvent TestPlanEditTestCaseRequested(Me, e)
  End Sub

  Protected Sub OnTestPlanEditTestPlanRequested(ByVal e As TestPlanEditTestPlanRequestedEventArgs)
    RaiseEvent TestPlanEditTestPlanRequested(Me, e)
  End Sub

  Protected Sub OnTestPlanNewTestPlanRequested(ByVal e As TestPlanEditTestPlanRequestedEventArgs)
    ' Raises the same event as an edit request, and subscribers tell creation apart from editing
    ' by the operation type in e; FileNewToolStripMenuItem_Click passes CreateNewTestPlan.
    RaiseEvent TestPlanEditTestPlanRequested(Me, e)
  End Sub

  Protected Sub OnTestPlanRemoveTestCaseRequested(ByVal e As TestPlanRemoveTestCaseRequestedEventArgs)
    RaiseEvent TestPlanRemoveTestCaseRequested(Me, e)
  End Sub

  Protected Sub OnTestSequenceExecutionStateChangeRequested(ByVal e As TestSequenceExecutionStateChangeRequestedEventArgs)
    RaiseEvent TestSequenceExecutionStateChangeRequested(Me, e)
  End Sub

  Protected Sub OnPassThroughCalibrationRequested()
    RaiseEvent PassThroughCalibrationRequested(Me, Nothing)
  End Sub

  Protected Sub OnTestSetConfigurationUpdated(ByVal e As TestSetConfigurationUpdatedEventArgs)
    ' The flag is set before the event is raised, so it already reads True while subscribers
    ' handle the configuration change.
    mAudioLevelUpdate = True
    RaiseEvent TestSetConfigurationUpdated(Me, e)
  End Sub

  Protected Sub OnTestSetLcdContrastUpdateRequested(ByVal e As TestSetLcdContrastUpdateRequestedEventArgs)
    RaiseEvent TestSetLcdContrastUpdateRequested(Me, e)
  End Sub

  Protected Sub OnTestSetMonitorLevelUpdated(ByVal e As AudioLevelUpdatedEventArgs)
    ' Like the configuration and output level paths, this marks an audio level change before
    ' notifying subscribers.
    mAudioLevelUpdate = True
    RaiseEvent TestSetMonitorLevelUpdated(Me, e)
  End Sub

  Protected Sub OnTestSetOutputLevelUpdated(ByVal e As AudioLevelUpdatedEventArgs)
    mAudioLevelUpdate = True
    RaiseEvent TestSetOutputLevelUpdated(Me, e)
  End Sub

  Protected Sub OnAutomaticPesqCalibrationStartRequested(ByRef status As MT8855.StatusCode)
    ' status is ByRef, and ByRef event parameters in Visual Basic carry a handler's assignment
    ' back to the caller, so the caller reads the calibration result from status after this
    ' returns.
    RaiseEvent StartAutomaticPesqCalibration(status)
  End Sub

  Protected Sub OnManualPesqCalibrationStartRequested(ByVal calVoltage As Single, ByRef status As MT8855.StatusCode)
    ' With more than one subscriber, each handler sees the status left by the previous one, and
    ' the caller gets the last value written.
    RaiseEvent StartManualPesqCalibration(calVoltage, status)
  End Sub

  Protected Sub OnAutomaticPesqCalibrationSaveRequested(ByVal filename As String, ByRef status As MT8855.StatusCode)
    ' The file name is passed in and the outcome comes back through the ByRef status, like the
    ' start requests above.
    RaiseEvent SaveAutomaticPesqCalibration(filename, status)
  End Sub

  Protected Sub OnManualPesqCalibrationSaveRequested(ByVal filename As String, ByRef status As MT8855.StatusCode)
    RaiseEvent SaveManualPesqCalibration(filename, status)
  End Sub

  Protected Sub OnEnableOptionRequested(ByVal e As EnableOptionRequestedEventArgs)
    RaiseEvent EnableOptionRequested(Me, e)
  End Sub

  Protected Sub OnDisableOptionRequested(ByVal e As DisableOptionRequestedEventArgs)
    RaiseEvent DisableOptionRequested(Me, e)
  End Sub

  Protected Sub OnDisableAllOptionsRequested(ByVal e As DisableAllOptionsRequestedEventArgs)
    RaiseEvent DisableAllOptionsRequested(Me, e)
  End Sub

  Protected Sub OnCurrentEnabledOptionsRequested(ByVal e As CurrentEnabledOptionsRequestedEventArgs)
    ' Works as a query: subscribers fill Status and EnabledOptions on e, and
    ' AboutToolStripMenuItem_Click reads both after this call.
    RaiseEvent CurrentEnabledOptionsRequested(Me, e)
  End Sub

  Protected Sub OnActiveTestSetChangedUpdated(ByVal e As ActiveTestSetChangedEventArgs)
    RaiseEvent ActiveTestSetChangedUpdated(Me, e)
  End Sub

  Protected Sub OnAutomatedCalibrationStartRequested(ByVal e As CalibrationEventArgs)
    RaiseEvent AutomatedCalibrationStartRequested(Me, e)
  End Sub

  Protected Sub OnAutomatedCalibrationStopRequested(ByVal e As System.EventArgs)
    RaiseEvent AutomatedCalibrationStopRequested(Me, e)
  End Sub

  Protected Sub OnBluetoothConfigurationUpdated(ByVal e As BluetoothConfigurationUpdatedEventArgs)
    RaiseEvent BluetoothConfigurationUpdated(Me, e)
  End Sub

  Protected Sub OnBluetoothConnectionEnableUpdated(ByVal e As BluetoothConnectionEnableUpdatedEventArgs)
    RaiseEvent BluetoothConnectionEnableUpdated(Me, e)
  End Sub

  Protected Sub OnSystemModeUpdated(ByVal e As SystemModeUpdatedEventArgs)
    RaiseEvent SystemModeUpdated(Me, e)
  End Sub

  Protected Sub OnBluetoothConnectionRequested(ByVal e As BluetoothConnectionRequestedEventArgs)
    RaiseEvent BluetoothConnectionRequested(Me, e)
  End Sub

  Protected Sub OnBluetoothConnectionHistoryRequested(ByVal e As System.EventArgs)
    RaiseEvent BluetoothConnectionHistoryRequested(Me, e)
  End Sub

  Protected Sub OnBluetoothDisconnectionRequested(ByVal e As System.EventArgs)
    RaiseEvent BluetoothDisconnectionRequested(Me, e)
  End Sub

  Protected Sub OnBluetoothInquiryRequested(ByVal e As System.EventArgs)
    RaiseEvent BluetoothInquiryRequested(Me, e)
  End Sub

  Protected Sub OnLogControlRequested(ByVal e As LogControlArgs)
    RaiseEvent LogControlRequested(Me, e)
  End Sub

  Protected Sub OnDatabaseQueryUpdated(ByVal e As DatabaseQueryUpdatedEventArgs)
    RaiseEvent DatabaseQueryUpdated(Me, e)
  End Sub

  Protected Sub OnDatabaseDisplayReport(ByVal e As DatabaseDisplayReportEventArgs)
    RaiseEvent DatabaseDisplayReport(Me, e)
  End Sub

  Protected Sub OnDatabaseStatus(ByVal e As DatabaseStatusEventArgs)
    RaiseEvent DatabaseStatus(Me, e)
  End Sub

  Protected Sub OnDisplayFirmwareLoader()
    ' Raised with no arguments at all, so subscribers cannot tell which control made the request.
    RaiseEvent DisplayFirmwareLoader()
  End Sub

  ''' <summary>
  ''' The frequency response results currently held by the frequency response window.
  ''' </summary>
  Public ReadOnly Property GetFrequencyResponseResults() As UserInterfaceBase.FrequencyResponseMeasurementResult
    Get
      ' Delegates straight to the frequency response window on each read, so the value reflects
      ' whatever that window holds at the time and is not cached here.
      Return mFrequencyResponseMeasurementResultForm.GetFrequencyResponseMeasurementResults()
    End Get
  End Property
#End Region

#Region "AboutToolStripMenuItem_Click handles AboutToolStripMenuItem.Click"
  Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
    ' Starts empty, so the About dialog shows no options when no test set is attached or the query
    ' does not report success.
    Dim enabledOptions As New List(Of UInt16)
    ' The options query is raised only while a test set is attached; otherwise no subscriber is
    ' asked.
    If mTestSetAttached Then
      Dim eventArgs As New CurrentEnabledOptionsRequestedEventArgs
      OnCurrentEnabledOptionsRequested(eventArgs)
      ' Options are copied only on eStatusSUCCESS; any other status leaves the list empty rather
      ' than showing partial data.
      If eventArgs.Status = MT8855.StatusCode.eStatusSUCCESS Then
        For Each enabledOption As UInt16 In eventArgs.EnabledOptions
          enabledOptions.Add(enabledOption)
        Next
      End If
    End If
    ' The version info fields and the collected options go to the About form's constructor; this
    ' handler does not read them back.
    Dim form As AboutForm = New AboutForm(mBlueAudioVersionInfo, mActiveTestSetVersionInfo, enabledOptions) 'mtest set versioninfo
    form.ShowDialog()
    ' A form shown with ShowDialog is hidden, not disposed, when it closes, so it is disposed here
    ' explicitly once the modal loop returns.
    form.Dispose()
    form = Nothing
  End Sub

#End Region
#Region "ActiveTestSetIdStatusDropDownList_DropDownItemClicked  handles aActiveTestSetIdStatusDropDownList.DropDownItemClicked"
  Private Sub ActiveTestSetIdStatusDropDownList_DropDownItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ActiveTestSetIdStatusDropDownList.DropDownItemClicked

    Dim address As String
    Dim model As String


    ' The clicked item's text carries both the address and the model of the test set.
    Dim item As String = e.ClickedItem.Text
    ' Splitting on both colon and space turns "A1: X9" into "A1", "" and "X9", because the colon
    ' and the following space leave an empty part between them; element 0 is the address.
    address = item.Split(New Char() {":"c, " "c})(0)
    ' Element 2 skips the empty part and takes the model; text with fewer than three parts makes
    ' this index throw IndexOutOfRangeException.
    model = item.Split(New Char() {":"c, " "c})(2)
    ' Subscribers receive the parsed address and model and are left to switch the active test set.
    OnActiveTestSetChangedUpdated(New ActiveTestSetChangedEventArgs(address, model))
  End Sub
#End Region

#Region "AtCommandSendToolStripButton_Click handles AtCommandSendToolStripButton.Click"
  Private Sub AtCommandSendToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AtCommandSendToolStripButton.Click

    ' Keeps a short history of distinct commands; text already in the list is not added again, and
    ' its position does not change.
    If (Not AtCommandToolStripComboBox.Items.Contains(AtCommandToolStripComboBox.Text)) Then
      AtCommandToolStripComboBox.Items.Add(AtCommandToolStripComboBox.Text)
      ' Caps the history at five entries: adding a sixth removes index 0, the oldest entry still
      ' in the list.
      If (AtCommandToolStripComboBox.Items.Count > 5) Then
        AtCommandToolStripComboBox.Items.RemoveAt(0)
      End If
    End If
    ' The command is sent whether or not it was new to the history, using the combo box text as
    ' typed.
    OnSendAtCommandRequested(New SendAtCommandRequestedEventArgs(AtCommandToolStripComboBox.Text))
  End Sub

#End Region

#Region "AudioLevelsToolStripButton_Click handles AudioLevelsToolStripButton.Click"
  Private Sub AudioLevelsToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AudioLevelsToolStripButton.Click
    ' Three-way toggle: a visible window without focus is only brought to the front, a hidden one
    ' is shown, and a visible one that has focus is hidden. The first click after working in
    ' another window therefore never hides it.
    If mAudioLevelsForm.Visible And Not mAudioLevelsForm.ContainsFocus Then
      mAudioLevelsForm.BringToFront()
    ElseIf Not mAudioLevelsForm.Visible Then
      mAudioLevelsForm.Visible = True
    Else
      mAudioLevelsForm.Visible = False
    End If
    ' Recording the result lets ConfigureDialogForMeasurementMode restore this window's visibility
    ' after pass-through or script mode has hidden it.
    mAudioFormVisibleState = mAudioLevelsForm.Visible
  End Sub

#End Region

#Region "AudioLevelsWindowToolStripMenuItem_Click handles AudioLevelsWindowToolStripMenuItem.Click"
  ''' <summary>
  ''' Display/update the Audio Levels form 
  ''' </summary>
  ''' <param name="sender">Event source provided when event handler registered in InitializeComponents().
  ''' </param>
  ''' <param name="e">Event data provided when event handler registered in InitializeComponents().
  ''' </param>
  Private Sub AudioLevelsWindowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AudioLevelsWindowToolStripMenuItem.Click
    ' The window follows the menu item's Checked state instead of toggling, so the item and the
    ' window stay in step.
    If AudioLevelsWindowToolStripMenuItem.Checked Then
      mAudioLevelsForm.Visible = True
    Else
      mAudioLevelsForm.Visible = False
    End If
    ' Saved for the same restore path as the tool strip button uses, so both controls share one
    ' visible-state field.
    mAudioFormVisibleState = mAudioLevelsForm.Visible
  End Sub


#End Region

#Region "Define event handling methods for each of the measurement control form's events"

  ''' <summary>
  ''' The relay handlers below are wired to child-form events; each drops the child's sender and
  ''' re-raises through the matching On* method so subscribers see the main form as the source.
  ''' </summary>
  Private Sub AutomatedCalibrationStartRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As CalibrationEventArgs)
    OnAutomatedCalibrationStartRequested(e)
  End Sub

  Private Sub AutomatedCalibrationStopRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As EventArgs)
    OnAutomatedCalibrationStopRequested(e)
  End Sub

  Private Sub BluetoothConfigurationUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As BluetoothConfigurationUpdatedEventArgs)
    OnBluetoothConfigurationUpdated(e)
  End Sub

  Private Sub BluetoothConnectionEnableUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As BluetoothConnectionEnableUpdatedEventArgs)
    OnBluetoothConnectionEnableUpdated(e)
  End Sub

  Private Sub SystemModeUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As SystemModeUpdatedEventArgs)
    ' Captured before the event is raised, because subscribers may change the pass-through setting
    ' and the comparison below needs the earlier value.
    Dim oldPassThroughEnabled As Boolean = mMeasurementControlForm.PassThroughEnabled
    ' Run, stop and calibrate controls are disabled while the mode change is handled; this handler
    ' does not enable them again.
    RunContinuousToolStripButton.Enabled = False
    RunOnceToolStripButton.Enabled = False
    StopToolStripButton.Enabled = False
    CalibrateToolStripButton.Enabled = False
    OnSystemModeUpdated(e)
    ' The layout is rebuilt only when pass-through actually flipped, since that alone decides
    ' which result windows and panels are shown.
    If oldPassThroughEnabled <> mMeasurementControlForm.PassThroughEnabled Then
      ConfigureDialogForMeasurementMode(mMeasurementMode)
    End If
  End Sub
  Private Sub BluetoothConnectionRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As BluetoothConnectionRequestedEventArgs)
    OnBluetoothConnectionRequested(e)
  End Sub

  Private Sub BluetoothConnectionHistoryRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As EventArgs)
    OnBluetoothConnectionHistoryRequested(e)
  End Sub

  Private Sub BluetoothDisconnectionRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As EventArgs)
    OnBluetoothDisconnectionRequested(e)
  End Sub


  Private Sub BluetoothInquiryRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As EventArgs)
    OnBluetoothInquiryRequested(e)
  End Sub

  Private Sub BluetoothInquiryCancelRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As EventArgs)
    OnBluetoothInquiryCancelRequested(e)
  End Sub

  Private Sub BluetoothProfileConfigurationUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As BluetoothProfileConfigurationUpdatedEventArgs)
    OnBluetoothProfileConfigurationUpdated(e)
  End Sub
  Private Sub CalibrationDataRequestedEventHandlingMethod(ByVal sender As System.Object, ByVal e As CalibrationEventArgs)
    OnCalibrationDataRequested(e)
  End Sub

  Private Sub CalibrationDataUpdatedEventHandlingMethod(ByVal sender As System.Object, ByVal e As CalibrationEventArgs)
    OnCalibrationDataUpdated(e)
  End Sub

#End Region


#Region "Called from MainForm_Shown()"
#Region "Utility subroutine for configuring the dialog layout"
  ''' <summary>
  ''' Configures the dialog layout, menu items and tool strip items for the 
  ''' provided measurement mode.
  ''' </summary>
  Private Sub ConfigureDialogForMeasurementMode(ByVal measurementMode As UserInterfaceBase.MeasurementMode)

    ' Layout is suspended so the many visibility changes below are applied as one layout pass at
    ' ResumeLayout.
    SuspendLayout()
    ' File menu enabling is set first, from mMeasurementMode and the Bluetooth configuration,
    ' independent of the measurementMode parameter.
    ConfigureFileMenu()

    Select Case measurementMode

      Case UserInterfaceBase.MeasurementMode.Continuous
        ''Set windows visible without changing their form visible state

        If mMeasurementControlForm.PassThroughEnabled Then
          ' In pass-through only the pass-through panel shows; result windows are hidden without
          ' touching their saved visible-state fields, so leaving pass-through brings back the
          ' user's choice.
          PassThroughModePanel.Visible = True
          mFFTMeasurementResultForm.Visible = False
          mFrequencyResponseMeasurementResultForm.Visible = False
          mNumericMeasurementResultsForm.Visible = False
          mThdPlusNvsLevelMeasurementResultForm.Visible = False
          mThdPlusNvsFrequencyMeasurementResultForm.Visible = False
          mAudioLevelsForm.Visible = False
          FrequencyResponseMeasurementResultWindowToolStripMenuItem.Enabled = False
          FftMeasurementResultWindowToolStripMenuItem.Enabled = False
          NumericalMeasurementResultsWindowToolStripMenuItem.Enabled = False
          ThdPlusNvsFrequencyMeasurementResultWindowToolStripMenuItem.Enabled = False
          ThdPlusNvsLevelMeasurementResultWindowToolStripMenuItem.Enabled = False

        Else

          ' Outside pass-through each result window gets back its last user-chosen visibility from
          ' the field its toggle handler writes.
          mFFTMeasurementResultForm.Visible = mFftFormVisibleState
          mFrequencyResponseMeasurementResultForm.Visible = mFreqRespFormVisibleState
          mThdPlusNvsLevelMeasurementResultForm.Visible = mTHDNvsLevelFormVisibleState
          mThdPlusNvsFrequencyMeasurementResultForm.Visible = mTHDNvsFreqFormVisibleState
          mNumericMeasurementResultsForm.Visible = mNumericFormVisibleState
          mAudioLevelsForm.Visible = mAudioFormVisibleState
          FrequencyResponseMeasurementResultWindowToolStripMenuItem.Enabled = True
          FftMeasurementResultWindowToolStripMenuItem.Enabled = True
          NumericalMeasurementResultsWindowToolStripMenuItem.Enabled = True
          ThdPlusNvsFrequencyMeasurementResultWindowToolStripMenuItem.Enabled = True
          ThdPlusNvsLevelMeasurementResultWindowToolStripMenuItem.Enabled = True
          PassThroughModePanel.Visible = False


        End If
        ' The audio levels controls stay enabled in continuous mode even under pass-through,
        ' though the window itself is hidden there.
        AudioLevelsToolStripButton.Enabled = True
        AudioLevelsWindowToolStripMenuItem.Enabled = True
        ' The automated test output window is used only in script mode, so continuous mode always
        ' hides it.
        mAutoTestOutputForm.Visible = False

      Case UserInterfaceBase.MeasurementMode.Script
        ' Script mode shows either the pass-through panel or the automated test output window,
        ' never both.
        If mMeasurementControlForm.PassThroughEnabled Then
          PassThroughModePanel.Visible = True
          mAutoTestOutputForm.Visible = False
        Else
          mAutoTestOutputForm.Visible = True
          PassThroughModePanel.Visible = False
        End If

        ''Set windows invisible without changing their form visible state
        mFFTMeasurementResultForm.Visible = False
        mFrequencyResponseMeasurementResultForm.Visible = False
        mNumericMeasurementResultsForm.Visible = False
        mThdPlusNvsLevelMeasurementResultForm.Visible = False
        mThdPlusNvsFrequencyMeasurementResultForm.Visible = False
        ' As in pass-through, the visible-state fields are left alone, so a later switch back to
        ' continuous mode restores these windows.
        mAudioLevelsForm.Visible = False

        ''Disable corresponding tool strip buttons and menus
        AudioLevelsToolStripButton.Enabled = False
        ' Their menu items and the audio levels button are disabled so the user cannot reopen
        ' windows that script mode does not use.
        AudioLevelsWindowToolStripMenuItem.Enabled = False
        FftMeasurementResultWindowToolStripMenuItem.Enabled = False
        FrequencyResponseMeasurementResultWindowToolStripMenuItem.Enabled = False
        NumericalMeasurementResultsWindowToolStripMenuItem.Enabled = False
        ThdPlusNvsFrequencyMeasurementResultWindowToolStripMenuItem.Enabled = False
        ThdPlusNvsLevelMeasurementResultWindowToolStripMenuItem.Enabled = False

    End Select

    ' Tiling runs after every visibility change so the layout accounts for only the windows now
    ' visible.
    TileWindows(False)

    ResumeLayout()
  End Sub

  Private Sub ConfigureFileMenu()

    ' Pass-through counts only when the Bluetooth connection is enabled as well; the pass-through
    ' flag alone leaves this False.
    Dim passThroughEnabled As Boolean = mBluetoothConfiguration.bluetoothConnectionEnabled And _
      mBluetoothConfiguration.passThroughEnabled

    ' Option control is reachable only while a test set is attached, in either mode.
    OptionControlToolStripMenuItem.Enabled = (mTestSetAttached)
    Select Case mMeasurementMode

      Case UserInterfaceBase.MeasurementMode.Continuous
        ' Continuous mode has no new-file action, and saving settings stays possible even in
        ' pass-through.
        FileNewToolStripMenuItem.Enabled = False
        FileOpenAutoTestToolStripMenuItem.Enabled = Not passThroughEnabled
        FileSaveToolStripMenuItem.Enabled = True
        FileSaveAsToolStripMenuItem.Enabled = True
        OpenAutoTestToolStripMenuItem.Enabled = Not passThroughEnabled
        FileSaveToolStripButton.Enabled = True

        'PESQ calibration disabled for Pass-through mode, when the Bluetooth
        'connection is not enabled or when no Bluetooth profile is set
        If passThroughEnabled OrElse (Not mBluetoothConfiguration.bluetoothConnectionEnabled OrElse _
          (mBluetoothProfileConfiguration.profileType = Nothing)) Then
          ' For example, connection enabled, no pass-through and a profile type set gives False
          ' for the condition and enables both PESQ controls; clearing the profile type to its
          ' default value disables them.
          PesqCalToolStripMenuItem.Enabled = False
          PesqCalibrationToolStripButton.Enabled = False
        Else
          PesqCalToolStripMenuItem.Enabled = True
          PesqCalibrationToolStripButton.Enabled = True
        End If

      Case UserInterfaceBase.MeasurementMode.Script
        ' In script mode every file action follows pass-through, because test plans cannot be
        ' created, opened or saved while pass-through is on.
        FileNewToolStripMenuItem.Enabled = Not passThroughEnabled
        FileOpenAutoTestToolStripMenuItem.Enabled = Not passThroughEnabled
        FileSaveToolStripMenuItem.Enabled = Not passThroughEnabled
        FileSaveAsToolStripMenuItem.Enabled = Not passThroughEnabled
        OpenAutoTestToolStripMenuItem.Enabled = Not passThroughEnabled

        FileSaveToolStripButton.Enabled = Not passThroughEnabled
        ' PESQ calibration is never available in script mode.
        PesqCalToolStripMenuItem.Enabled = False
        PesqCalibrationToolStripButton.Enabled = False
    End Select


  End Sub

#End Region
#End Region

#Region "DatabaseToolStripMenuItem_Click handles DatabaseToolStripMenuItem.Click"

  Private Sub DatabaseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DatabaseToolStripMenuItem.Click
    Dim dialog As System.Windows.Forms.OpenFileDialog = New System.Windows.Forms.OpenFileDialog

    ' CheckFileExists is off so the user can type a new name, which lets the same dialog open an
    ' existing database or create one.
    dialog.CheckFileExists = False
    dialog.Title = "Select or create a database file"
    dialog.Filter = mDatabaseFileFilter
    Dim requestFilesEventArgs As New FileAccessRequestedEventArgs("")
    ' Asks subscribers for the current database path so the dialog can start in that file's
    ' folder.
    OnDatabaseFileNameRequested(requestFilesEventArgs)
    dialog.InitialDirectory = IO.Path.GetDirectoryName(requestFilesEventArgs.FilePath)
    If DialogResult.OK = dialog.ShowDialog() Then
      Dim filesEventArgs = New FileAccessRequestedEventArgs(dialog.FileName)
      ' Subscribers report failure by setting FileRequestFailed on the args, which is read
      ' straight after the call.
      OnDatabaseFileLoadRequested(filesEventArgs)
      If filesEventArgs.FileRequestFailed Then
        MessageBox.Show(String.Format("Unable to open database {0}", filesEventArgs.FilePath), _
                             "Open Database", MessageBoxButtons.OK, MessageBoxIcon.Error)
        ' The query display item is enabled only after a successful open, and it is disabled again
        ' when a later open fails.
        DisplayDatabaseQueryToolStripMenuItem.Enabled = False
      Else
        DisplayDatabaseQueryToolStripMenuItem.Enabled = True
      End If
    End If
    ' Cancelling the dialog raises no load request and leaves the query menu item as it was.
    dialog = Nothing
  End Sub

#End Region

#Region "Define event handling methods for each of the measurement control form's events"

  ''' <summary>
  ''' The two audio level relays forward child-form level changes unchanged, with the main form as
  ''' sender.
  ''' </summary>
  Private Sub DutMicrophoneLevelUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As AudioLevelUpdatedEventArgs)
    OnDutMicrophoneLevelUpdated(e)
  End Sub

  Private Sub DutSpeakerLevelUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As AudioLevelUpdatedEventArgs)
    OnDutSpeakerLevelUpdated(e)
  End Sub

#End Region

#Region "ExitToolStripMenuItem_Click handles ExitToolStripMenuItem.Click"
  Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
    Me.Close()
  End Sub

#End Region

#Region "ExportToolStripMenuItem_Click Handles Save As Extensible Markup Language Command"

  ''' <summary>
  ''' One handler serves all six export menu items; the sender's identity chooses the export option,
  ''' so a new export item needs both a Handles entry and a branch below.
  ''' </summary>
  Private Sub ExportToolStripMenuItem_Click(ByVal sender As System.Object, _
                             ByVal e As System.EventArgs) Handles NumericResultsToolStripMenuItem.Click, _
      FFTMeasurementToolStripMenuItem.Click, FrequencyResponseToolStripMenuItem.Click, _
      THDNVsFrequencyToolStripMenuItem.Click, THDNVsLevelToolStripMenuItem.Click, _
      AllResultsToolStripMenuItem.Click
    Dim dialog As System.Windows.Forms.SaveFileDialog = New System.Windows.Forms.SaveFileDialog

    dialog.FileName = "MyResults"
    dialog.Filter = mXmlExportFileFilter
    ' FilterIndex is 1-based for file dialogs, so this selects the first filter in
    ' mXmlExportFileFilter.
    dialog.FilterIndex = 1
    If System.Windows.Forms.DialogResult.OK = dialog.ShowDialog() Then
      Dim filesEventArgs = New FileAccessRequestedEventArgs(dialog.FileName)
      ' Each branch compares references with Is; a sender matching none of the items raises
      ' nothing even though a file name was chosen.
      If sender Is AllResultsToolStripMenuItem Then
        OnExportResultsRequested(filesEventArgs, MT8855.ExportOptions.AllResults)
      ElseIf sender Is NumericResultsToolStripMenuItem Then
        OnExportResultsRequested(filesEventArgs, MT8855.ExportOptions.NumericMeasurements)
      ElseIf sender Is FFTMeasurementToolStripMenuItem Then
        OnExportResultsRequested(filesEventArgs, MT8855.ExportOptions.FftMeasurement)
      ElseIf sender Is FrequencyResponseToolStripMenuItem Then
        OnExportResultsRequested(filesEventArgs, MT8855.ExportOptions.FrequencyResponseMeasurement)
      ElseIf sender Is THDNVsFrequencyToolStripMenuItem Then
        OnExportResultsRequested(filesEventArgs, MT8855.ExportOptions.ThdPlusNvsFrequencyMeasurement)
      ElseIf sender Is THDNVsLevelToolStripMenuItem Then
        OnExportResultsRequested(filesEventArgs, MT8855.ExportOptions.ThdPlusNvsLevelMeasurement)
      End If
    End If
    dialog = Nothing
  End Sub

#End Region

#Region "Define event handling methods for each of the measurement control form's events"

  Private Sub FftMeasurementResultDataFileSaveRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs)
    ' The FFT window's own save request becomes the same export request the menu raises, with the
    ' option fixed to FFT.
    OnExportResultsRequested(e, MT8855.ExportOptions.FftMeasurement)
  End Sub

#End Region
#Region "FftMeasurementResultWindowToolStripMenuItem_Click handles FftMeasurementResultWindowToolStripMenuItem.Click"

  ''' <summary>
  ''' Display/update the FFT Measurement Result form
  ''' </summary>
  ''' <param name="sender">Event source provided when event handler registered in InitializeComponents().
  ''' </param>
  ''' <param name="e">Event data provided when event handler registered in InitializeComponents().
  ''' </param>
  Private Sub FftMeasurementResultWindowToolStripMenuItem_Click(ByVal sender As System.Object, _
                             ByVal e As System.EventArgs) Handles FftMeasurementResultWindowToolStripMenuItem.Click

    ' The window follows the Checked state, and the result is saved for
    ' ConfigureDialogForMeasurementMode to restore later.
    If FftMeasurementResultWindowToolStripMenuItem.Checked Then
      mFFTMeasurementResultForm.Visible = True
    Else
      mFFTMeasurementResultForm.Visible = False
    End If
    mFftFormVisibleState = mFFTMeasurementResultForm.Visible
    ' Re-tiles at once so the remaining windows take up the space freed or claimed by this one.
    TileWindows(False)
  End Sub
#End Region

#Region "FileNewToolStripMenuItem_Click handles FileNewToolStripMenuItem.Click"
  '''<summary>
  '''  Handles checking if the tool strip has been clicked for a script
  '''</summary>
  Private Sub FileNewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileNewToolStripMenuItem.Click
    ' Creation is requested through the edit event with CreateNewTestPlan, no plan object and
    ' False as the last argument.
    Dim eventArgs = New TestPlanEditTestPlanRequestedEventArgs( _
          TestPlanEditTestPlanRequestedEventArgs.EditOperationType.CreateNewTestPlan, Nothing, False)
    OnTestPlanNewTestPlanRequested(eventArgs)

    ' The path is cleared only when subscribers leave EditFailed False, so a failed creation keeps
    ' the old plan's path.
    If Not eventArgs.EditFailed Then
      ' Set the test plan file path null since no file has yet to be created
      mTestPlanFilePath = Nothing
    End If
  End Sub

#End Region

#Region "FileSaveAsToolStripMenuItem_Click  handles FileSaveAsToolStripMenuItem.Click"
  Private Sub FileSaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileSaveAsToolStripMenuItem.Click
    Dim dialog As System.Windows.Forms.SaveFileDialog = New System.Windows.Forms.SaveFileDialog

    'Set file & directory info in dialog.  The directory is set depending on the measurement mode.
    If (mMeasurementMode = UserInterfaceBase.MeasurementMode.Continuous) Then
      dialog.InitialDirectory = Application.StartupPath + mDefaultSettingsFolder
      dialog.FileName = "MySettings"
      dialog.Filter = mSettingsFileFilter
      dialog.FilterIndex = 1
    Else
      dialog.InitialDirectory = Application.StartupPath + mDefaultTestPlansFolder
      dialog.FileName = "MyTestPlan"
      dialog.Filter = mTestPlanFileFilter
      dialog.FilterIndex = 1
    End If

    If (DialogResult.OK = dialog.ShowDialog()) Then
      ' The chosen path goes only into the event args; this handler does not store it in
      ' mSettingsFilePath or mTestPlanFilePath.
      Dim filesEventArgs = New FileAccessRequestedEventArgs(dialog.FileName)
      OnFileSaveRequested(filesEventArgs)
    End If
    ' Cancelling the dialog raises no save request.
    dialog = Nothing
  End Sub

#End Region

#Region "FileSaveToolStripButton_Click  handles FileSaveToolStripButton.Click, FileSaveToolStripMenuItem.Click"

  Private Sub FileSaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileSaveToolStripButton.Click
    ' The button shares the menu item's logic and passes its own sender and event data through.
    FileSaveToolStripMenuItem_Click(sender, e)
  End Sub

  Private Sub FileSaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileSaveToolStripMenuItem.Click
    ' Continuous mode saves to the settings path and script mode to the test plan path; a null or
    ' empty path falls back to Save As, so the first save always asks for a name.
    If (mMeasurementMode = UserInterfaceBase.MeasurementMode.Continuous) Then
      If String.IsNullOrEmpty(mSettingsFilePath) Then
        FileSaveAsToolStripMenuItem_Click(sender, e)
      Else
        Dim eventArgs = New FileAccessRequestedEventArgs(mSettingsFilePath)
        OnFileSaveRequested(eventArgs)
      End If
    Else
      If String.IsNullOrEmpty(mTestPlanFilePath) Then
        FileSaveAsToolStripMenuItem_Click(sender, e)
      Else
        ' A known path is saved over without a dialog, for example right after a plan has been
        ' opened from a file.
        Dim eventArgs = New FileAccessRequestedEventArgs(mTestPlanFilePath)
        OnFileSaveRequested(eventArgs)
      End If
    End If
  End Sub

#End Region

#Region "Define event handling methods for each of the measurement control forms' events"
  Private Sub FrequencyResponseMeasurementResultDataFileSaveRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs)
    ' The frequency response window's result save becomes an export request with the option fixed
    ' to frequency response.
    OnExportResultsRequested(e, MT8855.ExportOptions.FrequencyResponseMeasurement)

  End Sub

  Private Sub FrequencyResponseMeasurementReferenceDataFileSaveRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs, ByVal LeftData As Boolean)
    ' Reference data save and load, and speaker calibration save, are relayed unchanged, LeftData
    ' included, so subscribers do the file work.
    OnFrequencyResponseMeasurementReferenceDataFileSaveRequested(e, LeftData)
  End Sub

  Private Sub FrequencyResponseMeasurementReferenceDataFileLoadRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs)
    OnFrequencyResponseMeasurementReferenceDataFileLoadRequested(e)
  End Sub

  Private Sub SpeakerCalDataFileSaveRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs, ByVal LeftData As Boolean)
    OnSpeakerCalDataFileSaveRequested(e, LeftData)
  End Sub

#End Region
#Region "FrequencyResponseMeasurementResultWindowToolStripMenuItem_Click handles FrequencyResponseMeasurementResultWindowToolStripMenuItem.Click"
  Private Sub FrequencyResponseMeasurementResultWindowToolStripMenuItem_Click(ByVal sender As System.Object, _
                             ByVal e As System.EventArgs) Handles FrequencyResponseMeasurementResultWindowToolStripMenuItem.Click

    ' Same pattern as the FFT window toggle: the window follows Checked, the state is saved for
    ' mode changes, and the windows are re-tiled.
    If FrequencyResponseMeasurementResultWindowToolStripMenuItem.Checked Then
      mFrequencyResponseMeasurementResultForm.Visible = True
    Else
      mFrequencyResponseMeasurementResultForm.Visible = False
    End If
    mFreqRespFormVisibleState = mFrequencyResponseMeasurementResultForm.Visible
    TileWindows(False)
  End Sub

#End Region
End Class
