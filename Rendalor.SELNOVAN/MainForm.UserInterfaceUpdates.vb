' Connects the main window to the rest of the program in two directions. Menu and timer handlers
' create an event-args object, pass it to an On... method, and then read Status and data back from
' that same object before showing a dialog or message. The public Update, Display and Clear
' methods push test-set, Bluetooth, database and measurement state into the status strip and the
' child forms held in m... fields. Most of them skip a child form whose field is Nothing, so those
' updates are dropped, but some values are also cached in fields for later use, such as the
' Bluetooth configuration, profile, connection state and pass-through calibration state.
' UpdateStatus reads the calibration flag that UpdatePassThroughCalibrationState stores.
Option Strict On
Option Explicit On

Imports System.IO
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase

Partial Public Class MainForm
    ''' <summary>
    ''' Passes both arguments straight on. Because status is ByRef, whatever
    ''' OnManualPesqCalibrationSaveRequested writes into it reaches this method's caller.
    ''' </summary>
    Private Sub StartManualPesqCalibrationEventHandlingMethod(ByVal filename As String, ByRef status As StatusCode)
        OnManualPesqCalibrationSaveRequested(filename, status)
    End Sub

#Region "Handlers for Option Enabling/Disabling"
    Private Sub EnableOptionToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles EnableOptionToolStripMenuItem.Click

        ' The args start empty. OnCurrentEnabledOptionsRequested is expected to fill in Status and
        ' EnabledOptions, and both are read from this same object afterward.
        Dim OptionsEventArgs As New CurrentEnabledOptionsRequestedEventArgs()
        OnCurrentEnabledOptionsRequested(OptionsEventArgs)

        ' Any status other than Success stops here with a warning and no option dialog. NoTestSet
        ' gets its own text. Every other failure gets the generic read-failure text, so a new
        ' StatusCode value lands in the Else branch.
        If OptionsEventArgs.Status <> StatusCode.Success Then
            Dim titleText As String = String.Empty
            If OptionsEventArgs.Status = StatusCode.NoTestSet Then
                titleText = "There is no test set attached to the PC"
            Else
                titleText = "The current test set options could not be read"
            End If
            MessageBox.Show(titleText, "Can Not Enable Options", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            ' The dialog receives the serial number last stored in mActiveTestSetSerialNum by
            ' UpdateActiveTestSetInformation or UpdateActiveTestSetVersionInfo, along with the
            ' options just read.
            mEnableOptionForm = New EnableOptionForm(mActiveTestSetSerialNum, OptionsEventArgs.EnabledOptions)
            ' The handler must be attached before ShowDialog, which blocks until the dialog
            ' closes. Any EnableOptionRequested raised while the dialog is open is relayed during
            ' that wait.
            AddHandler mEnableOptionForm.EnableOptionRequested, AddressOf EnableOptionRequestedEventHandlingMethod
            mEnableOptionForm.ShowDialog()
            ' The handler is detached and the field cleared once the dialog closes, so each
            ' opening of the menu item builds a fresh form and subscription.
            RemoveHandler mEnableOptionForm.EnableOptionRequested, AddressOf EnableOptionRequestedEventHandlingMethod
            mEnableOptionForm = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Relays the dialog's request outward unchanged, so the args object the dialog raised is the
    ''' one OnEnableOptionRequested receives.
    ''' </summary>
    Private Sub EnableOptionRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As EnableOptionRequestedEventArgs)
        OnEnableOptionRequested(e)
    End Sub

    ''' <summary>
    ''' Follows the same sequence as the enable handler: read the current options, stop with a
    ''' message on failure, otherwise show the disable dialog with a handler attached only while it
    ''' is open.
    ''' </summary>
    Private Sub DisableOptionToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles DisableOptionToolStripMenuItem.Click

        Dim OptionsEventArgs As New CurrentEnabledOptionsRequestedEventArgs()
        OnCurrentEnabledOptionsRequested(OptionsEventArgs)

        If OptionsEventArgs.Status <> StatusCode.Success Then
            Dim titleText As String = String.Empty
            If OptionsEventArgs.Status = StatusCode.NoTestSet Then
                titleText = "There is no test set attached to the PC"
            Else
                titleText = "The current test set options could not be read"
            End If
            MessageBox.Show(titleText, "Can Not Disable Options", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            ' The disable dialog is built from the same serial number and currently enabled
            ' options as the enable dialog.
            mDisableOptionForm = New DisableOptionForm(mActiveTestSetSerialNum, OptionsEventArgs.EnabledOptions)
            AddHandler mDisableOptionForm.DisableOptionRequested, AddressOf DisableOptionRequestedEventHandlingMethod
            mDisableOptionForm.ShowDialog()
            RemoveHandler mDisableOptionForm.DisableOptionRequested, AddressOf DisableOptionRequestedEventHandlingMethod
            mDisableOptionForm = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Relays the disable dialog's request outward unchanged.
    ''' </summary>
    Private Sub DisableOptionRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As DisableOptionRequestedEventArgs)
        OnDisableOptionRequested(e)
    End Sub

    ''' <summary>
    ''' Asks for confirmation before anything is requested. Declining raises nothing and shows
    ''' nothing more.
    ''' </summary>
    Private Sub DisableAllOptionsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles DisableAllOptionsToolStripMenuItem.Click

        Dim titleText As String = "Disable All Options"
        Dim messageText As String = "This will uninstall all options." & vbCrLf & vbCrLf & "They will require re-enabling by option enable code." & vbCrLf & vbCrLf & "Are you sure you want to do this?"
        ' Button2 is No, so pressing Enter without choosing declines the action.
        Dim dr As DialogResult = MessageBox.Show(messageText, titleText, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        ' With YesNo buttons the only other result is Yes, which goes on to request that all
        ' options be disabled.
        If dr <> Windows.Forms.DialogResult.No Then
            Dim OptionsEventArgs As New DisableAllOptionsRequestedEventArgs()
            OnDisableAllOptionsRequested(OptionsEventArgs)

            ' Only failure is reported. A Success status returns silently, and titleText is reused
            ' here as the message text.
            If OptionsEventArgs.Status <> StatusCode.Success Then
                titleText = String.Empty
                If OptionsEventArgs.Status = StatusCode.NoTestSet Then
                    titleText = "There is no test set attached to the PC"
                Else
                    titleText = "The options could not be disabled"
                End If
                MessageBox.Show(titleText, "Could Not Disable Options", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Sets one Enabled value on the three strips and on each child form that currently exists. A
    ''' form whose field is Nothing is skipped. Forms not listed here, such as the option, splash
    ''' and PESQ calibration forms, keep their state.
    ''' </summary>
    Public Sub UpdateUIState(ByVal enabled As Boolean)
        Me.MenuStrip.Enabled = enabled
        Me.ToolStrip.Enabled = enabled
        Me.StatusStrip.Enabled = enabled

        If (Not (mMeasurementControlForm Is Nothing)) Then
            Me.mMeasurementControlForm.Enabled = enabled
        End If

        If (Not (mDatabaseQueryForm Is Nothing)) Then
            Me.mDatabaseQueryForm.Enabled = enabled
        End If

        If (Not (mBluetoothInquiryResultsForm Is Nothing)) Then
            Me.mBluetoothInquiryResultsForm.Enabled = enabled
        End If

        If (Not (mFFTMeasurementResultForm Is Nothing)) Then
            Me.mFFTMeasurementResultForm.Enabled = enabled
        End If

        If (Not (mFrequencyResponseMeasurementResultForm Is Nothing)) Then
            Me.mFrequencyResponseMeasurementResultForm.Enabled = enabled
        End If

        If (Not (mNumericMeasurementResultsForm Is Nothing)) Then
            Me.mNumericMeasurementResultsForm.Enabled = enabled
        End If

        If (Not (mThdPlusNvsLevelMeasurementResultForm Is Nothing)) Then
            Me.mThdPlusNvsLevelMeasurementResultForm.Enabled = enabled
        End If

        If (Not (mThdPlusNvsFrequencyMeasurementResultForm Is Nothing)) Then
            Me.mThdPlusNvsFrequencyMeasurementResultForm.Enabled = enabled
        End If

        If (Not (mAudioLevelsForm Is Nothing)) Then
            Me.mAudioLevelsForm.Enabled = enabled
        End If

        If (Not (mAutoTestOutputForm Is Nothing)) Then
            Me.mAutoTestOutputForm.Enabled = enabled
        End If
    End Sub


    ''' <summary>
    ''' There is no Nothing check here, so mMeasurementControlForm must already be set before this
    ''' is called.
    ''' </summary>
    Public Sub UpdateMeasurementControlState(ByVal enabled As Boolean)
        Me.mMeasurementControlForm.Enabled = enabled
    End Sub

    ''' <summary>
    ''' Clears only the five result forms that exist. The audio levels form and the auto-test output
    ''' are left alone, and ClearAutoTestOutput clears the output separately.
    ''' </summary>
    Public Sub ClearMeasurementResults()
        If (Not (IsNothing(mNumericMeasurementResultsForm))) Then
            mNumericMeasurementResultsForm.ClearMeasurementResults()
        End If

        If (Not (IsNothing(mFrequencyResponseMeasurementResultForm))) Then
            mFrequencyResponseMeasurementResultForm.ClearMeasurementResults()
        End If

        If (Not (IsNothing(mFFTMeasurementResultForm))) Then
            mFFTMeasurementResultForm.ClearMeasurementResults()
        End If

        If (Not (IsNothing(mThdPlusNvsFrequencyMeasurementResultForm))) Then
            mThdPlusNvsFrequencyMeasurementResultForm.ClearMeasurementResults()
        End If

        If (Not (IsNothing(mThdPlusNvsLevelMeasurementResultForm))) Then
            mThdPlusNvsLevelMeasurementResultForm.ClearMeasurementResults()
        End If
    End Sub

    ''' <summary>
    ''' DisplayError and both DisplayMessage overloads call this first, so the splash screen is
    ''' closed before their dialogs open.
    ''' </summary>
    Public Sub CloseSplashScreen()
        If (Not (mSplashScreen Is Nothing)) Then
            mSplashScreen.Close()
        End If
    End Sub

    ''' <summary>
    ''' Hides the inquiry form rather than closing it, which keeps the instance that
    ''' DisplayBluetoothInquiryResults and ShowBluetoothInquiryResultsForm use.
    ''' </summary>
    Public Sub CloseWindows()
        If ((Not (mBluetoothInquiryResultsForm Is Nothing)) AndAlso (mBluetoothInquiryResultsForm.Visible)) Then
            mBluetoothInquiryResultsForm.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Relays query changes from the database form outward.
    ''' </summary>
    Private Sub DatabaseQueryUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As DatabaseQueryUpdatedEventArgs)
        OnDatabaseQueryUpdated(e)
    End Sub

    ''' <summary>
    ''' Relays report-display requests from the database form outward.
    ''' </summary>
    Private Sub DatabaseDisplayReportEventHandlingMethod(ByVal sender As Object, ByVal e As DatabaseDisplayReportEventArgs)
        OnDatabaseDisplayReport(e)
    End Sub

    Private Sub DisplayDatabaseQueryToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DisplayDatabaseQueryToolStripMenuItem.Click
        ' Request file access.
        Dim DatabaseNameEventArgs As New FileAccessRequestedEventArgs("")
        ' The args start with an empty path, and OnDatabaseFileNameRequested supplies FilePath.
        ' Only the file-name part is passed to the form: for example, a path ending in
        ' \data\results.db becomes results.db.
        OnDatabaseFileNameRequested(DatabaseNameEventArgs)

        ' It is OK to allow the use of the main window while the database window is up.
        mDatabaseQueryForm = New DatabaseQueryForm(mDatabaseQuery, Path.GetFileName(DatabaseNameEventArgs.FilePath))
        ' Both handlers are attached before the blocking ShowDialog, so query updates and report
        ' requests raised while the form is open are relayed at once.
        AddHandler mDatabaseQueryForm.DatabaseQueryUpdated, AddressOf DatabaseQueryUpdatedEventHandlingMethod
        AddHandler mDatabaseQueryForm.DatabaseDisplayReport, AddressOf DatabaseDisplayReportEventHandlingMethod

        mDatabaseQueryForm.ShowDialog(Me)
        ' Reads the query back after the form closes and keeps it in mDatabaseQuery, so the next
        ' opening starts from the last query.
        mDatabaseQuery = mDatabaseQueryForm.DatabaseQuery
        ' With the field cleared, UpdateDatabaseQueryResults has nothing to forward to until the
        ' form is opened again.
        mDatabaseQueryForm = Nothing
    End Sub

    ''' <summary>
    ''' Polls the database state on every timer tick, so the query menu item can only be used while
    ''' DatabaseOpen is True.
    ''' </summary>
    Private Sub DatabaseStatusTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DatabaseStatusTimer.Tick
        Dim DatabaseStatusArgs As New DatabaseStatusEventArgs()
        OnDatabaseStatus(DatabaseStatusArgs)

        DisplayDatabaseQueryToolStripMenuItem.Enabled = DatabaseStatusArgs.DatabaseOpen
    End Sub

    ''' <summary>
    ''' Forms shown with ShowDialog are not disposed when they close in Windows Forms, so the viewer
    ''' is disposed explicitly after it returns.
    ''' </summary>
    Public Sub DisplayAutoTestReport(ByVal xmlFilePath As String)
        Dim autoTestReportViewer As AutoTestReportViewer
        autoTestReportViewer = New AutoTestReportViewer(xmlFilePath)
        autoTestReportViewer.ShowDialog()
        autoTestReportViewer.Dispose()
    End Sub

    ''' <summary>
    ''' Shows the error modally after closing any splash screen, then disposes the form.
    ''' </summary>
    Public Sub DisplayError(ByVal errorReference As String, ByVal errorDescription As String, ByVal errorCorrectiveAction As String)
        CloseSplashScreen()

        Dim errorReportForm As ErrorReportForm
        errorReportForm = New ErrorReportForm(errorReference, errorDescription, errorCorrectiveAction)
        errorReportForm.ShowDialog()
        errorReportForm.Dispose()

        errorReportForm = Nothing
    End Sub

    ''' <summary>
    ''' There is no Nothing check, so mBluetoothInquiryResultsForm must exist before results are
    ''' passed in.
    ''' </summary>
    Public Sub DisplayBluetoothInquiryResults(ByVal bluetoothInquiryResults As List(Of DutBluetoothInfo), ByVal inquiryStatus As BluetoothInquiryStatus)
        mBluetoothInquiryResultsForm.UpdateList(bluetoothInquiryResults, inquiryStatus)
    End Sub

    ''' <summary>
    ''' Shows the existing inquiry form modally. Like the method above, it needs the form to have
    ''' been created already.
    ''' </summary>
    Public Sub ShowBluetoothInquiryResultsForm()
        mBluetoothInquiryResultsForm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Closes the splash screen and returns the button the user chose. Note that MessageBox.Show
    ''' takes the message first and the title second.
    ''' </summary>
    Public Function DisplayMessage(ByVal title As String, ByVal message As String, ByVal buttons As MessageBoxButtons) As DialogResult
        CloseSplashScreen()
        Return (MessageBox.Show(message, title, buttons))
    End Function

    ''' <summary>
    ''' Same as the overload above, with an icon added.
    ''' </summary>
    Public Function DisplayMessage(ByVal title As String, ByVal message As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult
        CloseSplashScreen()
        Return (MessageBox.Show(message, title, buttons, icon))
    End Function

    Public Sub UpdateActiveTestSetInformation(ByVal activeTestSetId As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.ModelSerial, ByVal attachedTestSets As List(Of Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.ModelSerial))

        ' Set to True only when the list is non-Nothing and has at least one entry. A Nothing or
        ' empty list gives False.
        Me.mTestSetAttached = If((attachedTestSets Is Nothing) OrElse (attachedTestSets.Count <= 0), False, True)
        ' Stores the active serial number whether or not it appears in the list.
        mActiveTestSetSerialNum = activeTestSetId.Serial

        Dim activeTestSetLabel As String = Nothing

        ' The drop-down is rebuilt from scratch on each call, with one "Model: Serial" item per
        ' attached test set.
        ActiveTestSetIdStatusDropDownList.DropDownItems.Clear()
        If attachedTestSets IsNot Nothing Then
            For Each attachedTestSet As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.ModelSerial In attachedTestSets
                ActiveTestSetIdStatusDropDownList.DropDownItems.Add(String.Format("{0}: {1}", attachedTestSet.Model, attachedTestSet.Serial))

                ' The label comes from the list entry whose serial matches. For example, with
                ' active serial 123 and entries (A,100) and (B,123), the items are "A: 100" and
                ' "B: 123" and the text is "B: 123". If several entries match, the last one wins.
                ' If none match, the label stays Nothing.
                If activeTestSetId.Serial = attachedTestSet.Serial Then
                    activeTestSetLabel = String.Format("{0}: {1}", attachedTestSet.Model, attachedTestSet.Serial)
                End If
            Next
        End If
        ' If no attached test set matched, the text is set from a Nothing label.
        ActiveTestSetIdStatusDropDownList.Text = activeTestSetLabel
    End Sub

    ''' <summary>
    ''' Changes only the drop-down text. The drop-down items and mActiveTestSetSerialNum are left as
    ''' they were.
    ''' </summary>
    Public Sub UpdateActiveTestSet(ByVal testSet As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.ModelSerial)

        ActiveTestSetIdStatusDropDownList.Text = String.Format("{0}: {1}", testSet.Model, testSet.Serial)
    End Sub

    ''' <summary>
    ''' Replaces the serial number stored by UpdateActiveTestSetInformation and caches the version
    ''' information.
    ''' </summary>
    Public Sub UpdateActiveTestSetVersionInfo(ByVal versionInfo As TestSetVersionInfo)
        mActiveTestSetSerialNum = versionInfo.SerialNumber
        mActiveTestSetVersionInfo = versionInfo
    End Sub

    ''' <summary>
    ''' Appends auto-test progress text only while the output form exists. Otherwise the text is
    ''' dropped.
    ''' </summary>
    Public Sub UpdateAutoTestOutput(ByVal output As String)
        If (Not (IsNothing(mAutoTestOutputForm))) Then
            mAutoTestOutputForm.UpdateProgressScroll(output)
        End If
    End Sub

    ''' <summary>
    ''' Clears the auto-test progress text if the output form exists.
    ''' </summary>
    Public Sub ClearAutoTestOutput()
        If (Not (IsNothing(mAutoTestOutputForm))) Then
            mAutoTestOutputForm.ClearProgressScroll()
        End If
    End Sub

    Public Sub UpdateBluetoothConfiguration(ByVal bluetoothConfiguration As BluetoothConfiguration)
        ' Remember the bluetooth configuration for when the measurement configuration becomes available. 
        mBluetoothConfiguration = bluetoothConfiguration

        If (Not (mMeasurementControlForm Is Nothing)) Then
            ' The cached configuration is pushed to each Bluetooth-aware form that exists. A form
            ' created later relies on the cached field instead.
            mMeasurementControlForm.UpdateBluetoothConfiguration(mBluetoothConfiguration)
        End If

        If (Not (mFFTMeasurementResultForm Is Nothing)) Then
            mFFTMeasurementResultForm.UpdateBluetoothConfiguration(mBluetoothConfiguration)
        End If

        If (Not (mFrequencyResponseMeasurementResultForm Is Nothing)) Then
            mFrequencyResponseMeasurementResultForm.UpdateBluetoothConfiguration(mBluetoothConfiguration)
        End If

        If (Not (mAudioLevelsForm Is Nothing)) Then
            mAudioLevelsForm.UpdateBluetoothConfiguration(mBluetoothConfiguration)
        End If

        ' The dialog is reconfigured only when general updates are allowed and the call is not
        ' flagged as an audio-level update. Because mAudioLevelUpdate is reset right after, the
        ' suppression lasts for one call only.
        If (mGeneralDialogUpdateAllowed And (Not (mAudioLevelUpdate))) Then
            ConfigureDialogForMeasurementMode(mMeasurementMode)
        End If
        mAudioLevelUpdate = False
    End Sub

    ''' <summary>
    ''' Forwards the connection history only to the measurement control form, if it exists.
    ''' </summary>
    Public Sub UpdateBluetoothConnectionHistory(ByVal bluetoothConnectionHistory As List(Of DutBluetoothInfo))
        If (Not IsNothing(mMeasurementControlForm)) Then
            mMeasurementControlForm.UpdateBluetoothConnectionHistory(bluetoothConnectionHistory)
        End If
    End Sub

    Public Sub UpdateBluetoothConnectionState(ByVal bluetoothConnectionState As BluetoothConnectionState)

        ' The state is cached even when no control form exists to receive it.
        mBluetoothConnectionState = bluetoothConnectionState
        If (Not (IsNothing(mMeasurementControlForm))) Then
            mMeasurementControlForm.UpdateBluetoothConnectionState(bluetoothConnectionState)
        End If
    End Sub

    Public Sub UpdateBluetoothProfileConfiguration(ByVal bluetoothProfileConfiguration As BluetoothProfileConfiguration)

        ' The profile is cached and the File menu is reconfigured before any child form is
        ' updated, even when no child form exists.
        mBluetoothProfileConfiguration = bluetoothProfileConfiguration
        ConfigureFileMenu()
        If (Not (mMeasurementControlForm Is Nothing)) Then
            mMeasurementControlForm.UpdateBluetoothProfileConfiguration(mBluetoothProfileConfiguration)
        End If

        If (Not (mFFTMeasurementResultForm Is Nothing)) Then
            ' The FFT and frequency-response forms take the profile through
            ' UpdateBluetoothProfile. The control form and audio levels form use
            ' UpdateBluetoothProfileConfiguration.
            mFFTMeasurementResultForm.UpdateBluetoothProfile(mBluetoothProfileConfiguration)
        End If

        If (Not (mFrequencyResponseMeasurementResultForm Is Nothing)) Then
            mFrequencyResponseMeasurementResultForm.UpdateBluetoothProfile(mBluetoothProfileConfiguration)
        End If

        If (Not (mAudioLevelsForm Is Nothing)) Then
            mAudioLevelsForm.UpdateBluetoothProfileConfiguration(mBluetoothProfileConfiguration)
        End If
    End Sub

    Public Sub UpdateBluetoothProfileSummary()
        ' There is no Nothing check, so mMeasurementControlForm must exist.
        mMeasurementControlForm.UpdateBluetoothProfileSummary()
    End Sub

    ''' <summary>
    ''' Results reach the database form only while it is open. After
    ''' DisplayDatabaseQueryToolStripMenuItem_Click clears the field, they are dropped.
    ''' </summary>
    Public Sub UpdateDatabaseQueryResults(ByVal DatabaseQueryResults As System.ComponentModel.BindingList(Of Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase.DatabaseReportHeader))

        If (Not (IsNothing(mDatabaseQueryForm))) Then
            mDatabaseQueryForm.UpdateDatabaseQueryResults(DatabaseQueryResults)
        End If
    End Sub

    ''' <summary>
    ''' Forwards the device's Bluetooth details to the control form, if it exists.
    ''' </summary>
    Public Sub UpdateDutBluetoothInfo(ByVal dutBluetoothInfo As DutBluetoothInfo)

        If (Not (IsNothing(mMeasurementControlForm))) Then
            mMeasurementControlForm.UpdateDutBluetoothInfo(dutBluetoothInfo)
        End If
    End Sub

    Public Sub UpdateFftMeasurementResults(ByVal fftMeasurementResult As FftMeasurementResult)

        If (Not (IsNothing(mFFTMeasurementResultForm))) Then
            ' The menu and tool strips are repainted before the FFT results are passed on, and
            ' only when the FFT form exists.
            MenuStrip.Refresh()
            ToolStrip.Refresh()
            mFFTMeasurementResultForm.UpdateFftMeasurementResults(fftMeasurementResult)
        End If
    End Sub

    ''' <summary>
    ''' Stores the two paths only. Nothing on screen changes here.
    ''' </summary>
    Public Sub UpdateFilePaths(ByVal settingsFilePath As String, ByVal testPlanFilePath As String)

        mSettingsFilePath = settingsFilePath
        mTestPlanFilePath = testPlanFilePath
    End Sub

    ''' <summary>
    ''' Live frequency-response results and the reference curve below go to the same form through
    ''' separate methods.
    ''' </summary>
    Public Sub UpdateFrequencyResponseMeasurementResults(ByVal frequencyResponseMeasurementResult As FrequencyResponseMeasurementResult)

        If (Not (IsNothing(mFrequencyResponseMeasurementResultForm))) Then
            mFrequencyResponseMeasurementResultForm.UpdateFrequencyResponseMeasurementResults(frequencyResponseMeasurementResult)
        End If
    End Sub

    Public Sub UpdateFrequencyResponseMeasurementReference(ByVal frequencyResponseMeasurementReference As FrequencyResponseMeasurementResult)

        If (Not (IsNothing(mFrequencyResponseMeasurementResultForm))) Then
            mFrequencyResponseMeasurementResultForm.UpdateFrequencyResponseMeasurementReference(frequencyResponseMeasurementReference)
        End If
    End Sub

    ''' <summary>
    ''' Forwards which measurements apply to the control form, if it exists.
    ''' </summary>
    Public Sub UpdateApplicableMeasurements(ByVal applicableMeasurements As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.ApplicableMeasurements)

        If (Not (IsNothing(mMeasurementControlForm))) Then
            mMeasurementControlForm.UpdateApplicableMeasurements(applicableMeasurements)
        End If
    End Sub

    Public Sub UpdatePassThroughCalibrationState(ByVal newState As Boolean)

        ' The flag is cached because UpdateStatus reads it to choose between the Calibrated and
        ' Uncalibrated status texts.
        mBluetoothPassThroughIsCalibrated = newState

        If (Not (IsNothing(mMeasurementControlForm))) Then
            mMeasurementControlForm.UpdatePassThroughCalibrationState(newState)
        End If
    End Sub

    ''' <summary>
    ''' The same configuration and validateOnly flag go unchanged to each measurement form that
    ''' exists. What validateOnly does is left to each form.
    ''' </summary>
    Public Sub UpdateMeasurementConfiguration(ByVal measurementConfiguration As MeasurementConfiguration, ByVal validateOnly As Boolean)
        If (Not (IsNothing(mMeasurementControlForm))) Then
            mMeasurementControlForm.UpdateMeasurementConfiguration(measurementConfiguration, validateOnly)
        End If

        If (Not (IsNothing(mNumericMeasurementResultsForm))) Then
            mNumericMeasurementResultsForm.UpdateMeasurementConfiguration(measurementConfiguration, validateOnly)
        End If

        If (Not (IsNothing(mFrequencyResponseMeasurementResultForm))) Then
            mFrequencyResponseMeasurementResultForm.UpdateMeasurementConfiguration(measurementConfiguration, validateOnly)
        End If

        If (Not (IsNothing(mFFTMeasurementResultForm))) Then
            mFFTMeasurementResultForm.UpdateMeasurementConfiguration(measurementConfiguration, validateOnly)
        End If

        If (Not (IsNothing(mThdPlusNvsLevelMeasurementResultForm))) Then
            mThdPlusNvsLevelMeasurementResultForm.UpdateMeasurementConfiguration(measurementConfiguration, validateOnly)
        End If

        If (Not (IsNothing(mThdPlusNvsFrequencyMeasurementResultForm))) Then
            mThdPlusNvsFrequencyMeasurementResultForm.UpdateMeasurementConfiguration(measurementConfiguration, validateOnly)
        End If
    End Sub

    ''' <summary>
    ''' This and the following Update...Result methods each send one result type to the numeric
    ''' results form, and drop it when that form does not exist.
    ''' </summary>
    Public Sub UpdateLevelMeasurementResult(ByVal levelMeasurementResult As LevelMeasurementResult)

        If (Not (IsNothing(mNumericMeasurementResultsForm))) Then
            mNumericMeasurementResultsForm.UpdateLevelMeasurementResult(levelMeasurementResult)
        End If
    End Sub

    Public Sub UpdateThdPlusNMeasurementResult(ByVal thdPlusNMeasurementResult As ThdPlusNMeasurementResult)

        If (Not (IsNothing(mNumericMeasurementResultsForm))) Then
            mNumericMeasurementResultsForm.UpdateThdPlusNMeasurementResult(thdPlusNMeasurementResult)
        End If
    End Sub

    Public Sub UpdateThdMeasurementResult(ByVal thdMeasurementResult As ThdMeasurementResult)

        If (Not (IsNothing(mNumericMeasurementResultsForm))) Then
            mNumericMeasurementResultsForm.UpdateThdMeasurementResult(thdMeasurementResult)
        End If
    End Sub

    Public Sub UpdateSinadMeasurementResult(ByVal sinadMeasurementResult As SinadMeasurementResult)

        If (Not (IsNothing(mNumericMeasurementResultsForm))) Then
            mNumericMeasurementResultsForm.UpdateSinadMeasurementResult(sinadMeasurementResult)
        End If
    End Sub

    Public Sub UpdateStereoPhaseMeasurementResult(ByVal stereoPhaseMeasurementResult As StereoPhaseMeasurementResult)

        If (Not (IsNothing(mNumericMeasurementResultsForm))) Then
            mNumericMeasurementResultsForm.UpdateStereoPhaseMeasurementResult(stereoPhaseMeasurementResult)
        End If
    End Sub

    Public Sub UpdateStereoSeparationMeasurementResult(ByVal stereoSeparationMeasurementResult As StereoSeparationMeasurementResult)

        If (Not (IsNothing(mNumericMeasurementResultsForm))) Then
            mNumericMeasurementResultsForm.UpdateStereoSeparationMeasurementResult(stereoSeparationMeasurementResult)
        End If
    End Sub

    Public Sub UpdatePesqMeasurementResult(ByVal pesqMeasurementResult As PesqMeasurementResult)

        If (Not (IsNothing(mNumericMeasurementResultsForm))) Then
            mNumericMeasurementResultsForm.UpdatePesqMeasurementResult(pesqMeasurementResult)
        End If
    End Sub

    ''' <summary>
    ''' Passes the calibration outcome to the PESQ calibration form only while it is open.
    ''' </summary>
    Public Sub PesqCalibrationCompleteUpdateHandler(ByVal automaticCal As Boolean, ByVal calStatus As PesqCalibrationStatus, ByVal levelDifference As Single)

        If (mPesqCalForm IsNot Nothing) Then
            mPesqCalForm.CalibrationCompleteUpdateHandler(automaticCal, calStatus, levelDifference)
        End If
    End Sub

    ''' <summary>
    ''' Forwards the test plan to the control form, if it exists.
    ''' </summary>
    Public Sub UpdateTestPlanConfiguration(ByVal testPlanConfiguration As TestPlanConfiguration)
        If (Not (IsNothing(mMeasurementControlForm))) Then
            mMeasurementControlForm.UpdateTestPlanConfiguration(testPlanConfiguration)
        End If
    End Sub

    ''' <summary>
    ''' Updates three parts of the status strip from the given values, then repaints the strip and
    ''' processes pending window messages so the change shows before control returns. Connected and
    ''' Idle read PassThroughEnabled without a Nothing check, so the control form must exist for
    ''' those states.
    ''' </summary>
    Public Sub UpdateStatus(ByVal testSetState As TestSetState, ByVal audioState As AudioPathState, ByVal testSetProfileRole As MT8855ProfileRole, ByVal phantomPowerStatus As PhantomPowerStatus)

        ' Update the status messages.
        Select Case (testSetState)
            Case TestSetState.Connected
                ' A calibration suffix appears only when pass-through is enabled. For example,
                ' Connected with pass-through enabled and the flag False shows "Status: Connected
                ' - Uncalibrated".
                If (Me.mMeasurementControlForm.PassThroughEnabled) Then
                    If (mBluetoothPassThroughIsCalibrated) Then
                        GeneralStatusLabel.Text = "Status: Connected - Calibrated"
                    Else
                        GeneralStatusLabel.Text = "Status: Connected - Uncalibrated"
                    End If
                Else
                    GeneralStatusLabel.Text = "Status: Connected"
                End If
            Case TestSetState.Connecting
                GeneralStatusLabel.Text = "Status: Connecting..."
            Case TestSetState.Disconnecting
                GeneralStatusLabel.Text = "Status: Disconnecting..."
            Case TestSetState.Idle
                If (Me.mMeasurementControlForm.PassThroughEnabled) Then
                    If (mBluetoothPassThroughIsCalibrated) Then
                        GeneralStatusLabel.Text = "Status: Idle - Calibrated"
                    Else
                        GeneralStatusLabel.Text = "Status: Idle - Uncalibrated"
                    End If
                Else
                    GeneralStatusLabel.Text = "Status: Idle"
                End If
            Case TestSetState.IdleNoTestSet
                GeneralStatusLabel.Text = "Status: No Test Set Found"
            Case TestSetState.Inquiring
                GeneralStatusLabel.Text = "Status: Inquiry In Progress..."
            Case TestSetState.MeasuringAnalogue, TestSetState.MeasuringBluetooth
                GeneralStatusLabel.Text = "Status: Measurements Running"
            Case TestSetState.PassThroughRunning
                ' While pass-through is running, the suffix depends only on the cached calibration
                ' flag, without checking PassThroughEnabled.
                If (mBluetoothPassThroughIsCalibrated) Then
                    GeneralStatusLabel.Text = "Status: Running - Calibrated"
                Else
                    GeneralStatusLabel.Text = "Status: Running - Uncalibrated"
                End If
            Case TestSetState.NameDiscovery
                GeneralStatusLabel.Text = "Status: Name Discovery in progress"
            Case TestSetState.IdleIncompatible
                GeneralStatusLabel.Text = "Status: Incompatible"
            Case TestSetState.IdleBootMode
                GeneralStatusLabel.Text = "Status: Boot Mode"
            ' Any other state leaves the previous status text in place.
            Case Else
                ' Don't update the state.
        End Select

        ' Update the audio path and profile role.
        Select Case (testSetState)
            ' The audio path and role are shown only in these three connected states. A role not
            ' listed below keeps the previous role text.
            Case TestSetState.Connected, TestSetState.MeasuringBluetooth, TestSetState.PassThroughRunning
                If (audioState = AudioPathState.Active) Then
                    AudioPathStatusLabel.Text = "Audio Path: Active"
                Else
                    AudioPathStatusLabel.Text = "Audio Path: None"
                End If
                Select Case (testSetProfileRole)
                    Case MT8855ProfileRole.A2dpSink
                        TestSetRoleStatusLabel.Text = "MT8855A Role: A2DP Sink"
                    Case MT8855ProfileRole.A2dpSource
                        TestSetRoleStatusLabel.Text = "MT8855A Role: A2DP Source"
                    Case MT8855ProfileRole.HfpAudiogateway
                        TestSetRoleStatusLabel.Text = "MT8855A Role: HFP Audio Gateway"
                    Case MT8855ProfileRole.HfpDevice
                        TestSetRoleStatusLabel.Text = "MT8855A Role: HFP Device"
                    Case MT8855ProfileRole.HspAudioGateway
                        TestSetRoleStatusLabel.Text = "MT8855A Role: HSP Audio Gateway"
                    Case MT8855ProfileRole.HspDevice
                        TestSetRoleStatusLabel.Text = "MT8855A Role: HSP Device"
                    Case MT8855ProfileRole.ScoEscoOnlyAnalyser
                        TestSetRoleStatusLabel.Text = "MT8855A Role: SCO/eSCO Only Analyzer"
                    Case MT8855ProfileRole.ScoEscoOnlyGenerator
                        TestSetRoleStatusLabel.Text = "MT8855A Role: SCO/eSCO Only Generator"
                    Case Else
                        ' No action required.
                End Select
            ' In every other state both labels are blanked.
            Case Else
                ' There is no Bluetooth hardware connected or it is in use.
                AudioPathStatusLabel.Text = ""
                TestSetRoleStatusLabel.Text = ""
        End Select

        ' Only On and Off change the phantom-power label. Any other value leaves its text and
        ' colour unchanged.
        Select Case (phantomPowerStatus)
            Case Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.PhantomPowerStatus.On
                PhantomPowerStatusLabel.Text = mPhantomPowerStatusOnText
                PhantomPowerStatusLabel.BackColor = Color.LightGreen

            Case Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.PhantomPowerStatus.Off
                PhantomPowerStatusLabel.Text = mPhantomPowerStatusOffText
                PhantomPowerStatusLabel.BackColor = Color.LightCoral

        End Select

        ' Force the labels to be updated.
        StatusStrip.Refresh()

        ' Allow the labels to be updated.
        Application.DoEvents()
    End Sub

End Class
