' Builds the whole application around one shared test set container and one status object, then
' routes user interface requests to the active test set or to the automatic test engine. The
' constructor creates the user interface, the status object, the manual handlers, instrument
' control, database, auto test and file access, then two dispatchers that pass instrument and
' configuration events on according to the current measurement mode. Startup reloads the settings
' saved in powerdown.sfm at the last close, and closing or launching the firmware loader writes
' them back. Start turns on USB notification and hands control to the Windows Forms message loop.
' Most handlers act on mTestSetContainer.ActiveTestSet and take a different path in Manual mode
' than in Auto mode.
Imports Rendalor.SELNOVAN.MT8855x
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio.AutoTest

'''<summary>
'''BlueAudio class.  This where is all starts from.
'''</summary>
Partial Public Class BlueAudio

    ''' <summary>
    ''' Compared against file.Extension.ToUpper, so these must stay upper case; the lower-case
    ''' powerdown.sfm still matches as ".SFM".
    ''' </summary>
    Private Const mSettingsFileExtension As String = ".SFM"
    Private Const mTestPlanFileExtension As String = ".TPM"


    'Max read size in bytes
    Private Const MAX_LOG_READ_LENGTH As Short = 1000

    'Parent objects
    Private mMeasurementMode As UserInterfaceBase.MeasurementMode = Nothing
    ''' <summary>
    ''' Obtained from TestSetContainer.GetSingleInstance; every handler reaches the instrument
    ''' through its ActiveTestSet.
    ''' </summary>
    Private mTestSetContainer As TestSetContainer
    ''' <summary>
    ''' Given to almost every child object, and the source of every event subscribed in
    ''' AddUIHandlers.
    ''' </summary>
    Private mUserInterface As UserInterface
    ''' <summary>
    ''' Passed to each child, so all of them report into the same status and refresh the same UI
    ''' configuration view.
    ''' </summary>
    Private mBlueAudioStatus As BlueAudioStatus
    'Child objects
    Private mInstrumentControl As InstrumentControl
    ''' <summary>
    ''' Built from the same interface, status and container as the other children.
    ''' </summary>
    Private mFileAccess As BlueAudioFileAccess
    Private mApplicableMeasurements As TestSet.MT8855.ApplicableMeasurements
    Private mDataBase As DatabaseControl
    ''' <summary>
    ''' Receives test plan loads, saves, starts and stops, and is one of the two targets of both
    ''' dispatchers.
    ''' </summary>
    Private mAutoTest As AutoTest.MainAutoTest
    Private mManualTestConfigEvents As ManualTestConfigEvents
    Private mManualTestMT8855AEvents As ManualTestMT8855AEvents
    Private mManualTestBTControlEvents As ManualTestBTControlEvents

    'Event dispatchers
    Private mMT8855AEvents As MT8855AEventDispatcher
    ''' <summary>
    ''' Each dispatcher keeps its own copy of the measurement mode, which SetMeasurementMode keeps
    ''' equal to mMeasurementMode.
    ''' </summary>
    Private mConfigEvents As ConfigurationEventDispatcher

    ''' <summary>
    ''' Set only after a settings load or save succeeds, and sent to the UI through UpdateFilePaths.
    ''' </summary>
    Private mSettingsFilePath As String = "" 'File name for settings
    ''' <summary>
    ''' Set only after a test plan load succeeds; the save path is kept by mAutoTest instead.
    ''' </summary>
    Private mTestPlanFilePath As String = "" 'File name for test plan
    Private mLogControlState As LogControlArgs 'Log control is active


    '''<summary>
    '''Creates the BlueAudio object
    '''</summary>
    '''<param name="versionInfo">Version information including name and version.</param>
    Public Sub New(ByVal versionInfo As String)
        'Setup the UserInterface class, test set container and the test status
        mUserInterface = New UserInterface(versionInfo)
        ' The status object and all children below take this container, so it must be fetched
        ' before any of them is built.
        mTestSetContainer = TestSetContainer.GetSingleInstance
        mBlueAudioStatus = New BlueAudioStatus(mUserInterface, mTestSetContainer)

        'Create event handler
        mManualTestMT8855AEvents = New ManualTestMT8855AEvents(mUserInterface, mBlueAudioStatus)
        ' The manual event handlers come before the dispatchers, which wrap them together with
        ' mAutoTest.
        mManualTestConfigEvents = New ManualTestConfigEvents(mUserInterface, mTestSetContainer, mBlueAudioStatus)
        mManualTestBTControlEvents = New ManualTestBTControlEvents(mUserInterface, mTestSetContainer, mBlueAudioStatus)

        mInstrumentControl = New InstrumentControl(mUserInterface, mTestSetContainer, mBlueAudioStatus)
        ' GetDBFilename is resolved here from My.Settings; the close handler writes the chosen
        ' filename back.
        mDataBase = New DatabaseControl(mUserInterface, mBlueAudioStatus, GetDBFilename)
        mAutoTest = New AutoTest.MainAutoTest(mUserInterface, mTestSetContainer, mDataBase, mBlueAudioStatus)
        mFileAccess = New BlueAudioFileAccess(mUserInterface, mBlueAudioStatus, mTestSetContainer)

        'Create the MT8855A event dispatcher
        mMT8855AEvents = New MT8855AEventDispatcher(mAutoTest, mManualTestMT8855AEvents)
        'Create the Configuration event dispatcher
        mConfigEvents = New ConfigurationEventDispatcher(mAutoTest, mManualTestConfigEvents)

        'Setup the application
        SetMeasurementMode(UserInterfaceBase.MeasurementMode.Manual)
        ' Handlers are attached only after SetMeasurementMode has set the dispatchers, which needs
        ' them to already exist.
        AddTestSetHandlers()
        AddUIHandlers()
        AddUIConfigHandlers()
        ' Reloading the last saved settings reuses the file load handler, which in turn refreshes
        ' the UI configuration and status.
        LoadSettingsToTestSet()
        ' Passing True refreshes the UI configuration view once more after construction has
        ' finished.
        mBlueAudioStatus.RefreshUIActiveConfiguration(True)
        mBlueAudioStatus.UpdateBlueAudioStatus()
    End Sub

    '''<summary>
    '''Begins to processes the UI window events
    '''</summary>
    '''<remarks>This method starts processing the UI events.</remarks>
    Public Sub Start()
        ' USB notification is turned on just before the message loop; Application.Run blocks until
        ' the main form closes.
        mInstrumentControl.USBNotify = True
        System.Windows.Forms.Application.Run(mUserInterface.MainForm)
    End Sub

    ''' <summary>
    ''' Connects each UI request event to its handler here; the two unhandled exception events share
    ''' the name UnhandledException, and AddressOf selects the overload whose signature matches each
    ''' event's delegate.
    ''' </summary>
    Private Sub AddUIHandlers()
        AddHandler mUserInterface.CloseRequested, AddressOf CloseRequestedEventHandlingMethod
        AddHandler mUserInterface.DisplayFirmwareLoader, AddressOf DisplayFirmwareLoaderEventHandlingMethod
        AddHandler mUserInterface.FileLoadRequested, AddressOf FileLoadRequestedEventHandlingMethod
        AddHandler mUserInterface.FileSaveRequested, AddressOf FileSaveRequestedEventHandlingMethod
        AddHandler mUserInterface.SendAtCommandRequested, AddressOf SendAtCommandRequestedEventHandlingMethod
        AddHandler mUserInterface.MeasurementModeChangeRequested, AddressOf MeasurementModeChangeRequestedEventHandlingMethod
        AddHandler mUserInterface.TestSequenceExecutionStateChangeRequested, AddressOf TestSequenceExecutionStateChangeRequestedEventHandlingMethod
        AddHandler mUserInterface.PassThroughCalibrationRequested, AddressOf PassThroughCalibrationRequestedEventHandlingMethod
        AddHandler mUserInterface.StartAutomaticPesqCalibration, AddressOf AutomaticPesqCalibrationStartEventHandlingMethod
        AddHandler mUserInterface.StartManualPesqCalibration, AddressOf ManualPesqCalibrationStartEventHandlingMethod
        AddHandler mUserInterface.SaveAutomaticPesqCalibration, AddressOf AutomaticPesqCalibrationSaveEventHandlingMethod
        AddHandler mUserInterface.SaveManualPesqCalibration, AddressOf ManualPesqCalibrationSaveEventHandlingMethod
        AddHandler mUserInterface.EnableOptionRequested, AddressOf EnableOptionRequestedEventHandlingMethod
        AddHandler mUserInterface.DisableOptionRequested, AddressOf DisableOptionRequestedEventHandlingMethod
        AddHandler mUserInterface.DisableAllOptionsRequested, AddressOf DisableAllOptionsRequestedEventHandlingMethod
        AddHandler mUserInterface.CurrentEnabledOptionsRequested, AddressOf CurrentEnabledOptionsRequestedEventHandlingMethod
        AddHandler mUserInterface.LogControlRequested, AddressOf LogControlRequestedEventHandlingMethod
        ' Covers exceptions thrown on the UI thread.
        AddHandler System.Windows.Forms.Application.ThreadException, AddressOf UnhandledException
        ' Covers exceptions on any thread of the application domain.
        AddHandler System.AppDomain.CurrentDomain.UnhandledException, AddressOf UnhandledException
    End Sub

    ''' <summary>
    ''' Removes any wait message that is still shown, then displays the inner exception's message
    ''' when there is one, else the exception's own message.
    ''' </summary>
    Private Sub UnhandledException(ByVal sender As Object, ByVal e As Threading.ThreadExceptionEventArgs)
        mUserInterface.RemoveWaitMessage()
        If e.Exception.InnerException Is Nothing Then
            mUserInterface.DisplayError("Unhandled UI Exception", e.Exception.Message, "")
        Else
            mUserInterface.DisplayError("Unhandled Exception", e.Exception.InnerException.Message, "")
        End If
    End Sub

    ''' <summary>
    ''' Same as the UI thread version, but the exception arrives as an Object and is cast to
    ''' Exception before its message is read.
    ''' </summary>
    Private Sub UnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        mUserInterface.RemoveWaitMessage()
        Dim thrownException As Exception = CType(e.ExceptionObject, Exception)
        If thrownException.InnerException Is Nothing Then
            mUserInterface.DisplayError("Unhandled Exception", thrownException.Message, "")
        Else
            mUserInterface.DisplayError("Unhandled Exception", thrownException.InnerException.Message, "")
        End If
    End Sub

    ''' <summary>
    ''' The Display action shows e.Message; any other action removes the current wait message.
    ''' </summary>
    Private Sub DisplayWaitMessageEventHandlingMethod(ByVal e As TestSet.DisplayWaitMessageEventArgs)
        If e.Action = Rendalor.SELNOVAN.MT8855x.TestSet.DisplayWaitMessageEventArgs.DisplayAction.Display Then
            mUserInterface.DisplayWaitMessage(e.Message)
        Else
            mUserInterface.RemoveWaitMessage()
        End If

    End Sub

    ''' <summary>
    ''' Runs the firmware loader in this process as a modal dialog. The settings are saved and the
    ''' test sets removed from the container first, and afterwards USB notification is turned back
    ''' on and CheckForTestSets(True) finds the instruments again.
    ''' </summary>
    Private Sub DisplayFirmwareLoaderEventHandlingMethod()
        Dim executablePath As String = String.Format("{0}\MT8855A Firmware Loader.exe", My.Application.Info.DirectoryPath)
        ' If the executable is missing, the method returns before USB notification or the
        ' container are changed.
        If Not System.IO.File.Exists(executablePath) Then
            mUserInterface.DisplayMessage("Firmware Loader", "The firmware loader application could not been found.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        mUserInterface.DisplayWaitMessage("Launching Firmware Loader")
        ' Notification stays off for the whole time the loader runs and is turned back on only
        ' after the Try block ends.
        mInstrumentControl.USBNotify = False
        ' Writes powerdown.sfm while the active test set is still in the container, before
        ' RemoveAll empties it.
        SaveSettingsFromTestSet()
        mTestSetContainer.RemoveAll()
        Dim firmwareLoaderAssembly As System.Reflection.Assembly = Nothing
        Try
            ' Assembly.LoadFile loads the executable as an assembly, so its form types can be
            ' created directly.
            firmwareLoaderAssembly = System.Reflection.Assembly.LoadFile(executablePath)
            ' If the assembly has no entry point, nothing is shown, but the restore steps after
            ' the Try block still run.
            If firmwareLoaderAssembly.EntryPoint IsNot Nothing Then
                ' Type.GetType looks the name up exactly as given, so it only matches a type
                ' called MainForm with no namespace.
                Dim mainFormType As Type = firmwareLoaderAssembly.GetType("MainForm")
                If (mainFormType Is Nothing) Then
                    MessageBox.Show("Unable to launch Firmware Loader Application.", "Firmware Loader", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    Dim mainForm As Form = CType(Activator.CreateInstance(mainFormType), Form)
                    ' The wait message is removed before the modal dialog opens; ShowDialog blocks
                    ' until the loader window closes.
                    mUserInterface.RemoveWaitMessage()
                    mainForm.ShowDialog()
                    mainForm.Dispose()
                    mainForm = Nothing
                    mainFormType = Nothing
                End If
            End If
        Catch ex As Exception
            ' As in the unhandled exception handlers, the inner exception's message and source are
            ' shown when there is one.
            If ex.InnerException Is Nothing Then
                MessageBox.Show(ex.Message, ex.Source, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                MessageBox.Show(ex.InnerException.Message, ex.InnerException.Source, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Finally
            ' Runs on every path, so the wait message never stays on screen after a failure.
            mUserInterface.RemoveWaitMessage()
            firmwareLoaderAssembly = Nothing
        End Try
        mInstrumentControl.USBNotify = True
        ' Searches for test sets again because the container was emptied before the loader ran.
        mInstrumentControl.CheckForTestSets(True)
    End Sub

    ''' <summary>
    ''' Asks for confirmation. On Yes it stops USB notification, saves the settings while the
    ''' container still holds the test set, disposes the container and saves the database filename.
    ''' On No it cancels the form closing.
    ''' </summary>
    Private Sub CloseRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        If mUserInterface.DisplayMessage("Exit", "Are you sure you wish to exit BlueAudio?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            mInstrumentControl.USBNotify = False
            mUserInterface.DisplayWaitMessage("Saving settings")
            SaveSettingsFromTestSet()
            mUserInterface.RemoveWaitMessage()
            ' UpdateUIState(False) is called before the container is disposed.
            mUserInterface.UpdateUIState(False)

            ' Disposed only after SaveSettingsFromTestSet, which needs the active test set.
            mTestSetContainer.Dispose()
            'Save Database filename to My.Settings
            My.Settings.dbFilename = mDataBase.Filename
            ' The value read back by GetDBFilename at the next start.
            My.Settings.Save()
        Else
            ' Cancelling the FormClosing event keeps the application open.
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Chooses settings or test plan loading by file extension. A file from an older version is
    ''' loaded only if the user confirms. A file path is stored only when the load succeeds, or when
    ''' an older file loads with invalid settings replaced. Any other extension matches neither
    ''' branch.
    ''' </summary>
    Private Sub FileLoadRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs)
        Dim file As System.IO.FileInfo = New System.IO.FileInfo(e.FilePath)
        ' proceed starts True, so files of the current version load without a prompt.
        Dim statusCode, settingsStatusCode As TestSet.MT8855.StatusCode, proceed As Boolean = True

        Dim invalidSettings As List(Of TestSet.MT8855.InvalidSettingInfo) = Nothing
        ' Both codes start at their default value, which is what remains when a branch or a prompt
        ' is skipped.
        statusCode = Nothing : settingsStatusCode = Nothing
        ' Settings files are checked against the active test set, while test plans below are
        ' checked by mAutoTest.
        If file.Extension.ToUpper = mSettingsFileExtension Then
            settingsStatusCode = mTestSetContainer.ActiveTestSet.CheckSettingsFileVersion(e.FilePath)
            ' Only an older file version asks the user; declining skips the load entirely.
            If settingsStatusCode = TestSet.MT8855.StatusCode.olderConfigurationFileVersion Then
                Dim message As String = "The settings were created with an earlier version of BlueAudio." + Microsoft.VisualBasic.vbCrLf + "Some settings may be set to their default values." + Microsoft.VisualBasic.vbCrLf + Microsoft.VisualBasic.vbCrLf + "Do you wish to try and load the file?"
                Dim caption As String = "Older Settings Version"
                If mUserInterface.DisplayMessage(caption, message, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> System.Windows.Forms.DialogResult.Yes Then
                    proceed = False
                End If
            End If
            If proceed Then
                ' The startup load from LoadSettingsToTestSet sets DisplayMessage False to hide
                ' this message, but RemoveWaitMessage below is still called.
                If e.DisplayMessage = True Then
                    mUserInterface.DisplayWaitMessage("Loading settings")
                End If
                statusCode = mTestSetContainer.ActiveTestSet.LoadSettings(e.FilePath, invalidSettings)
                ' With an older file, InvalidSettingApplied still counts as loaded; for a current
                ' file, only success records the path.
                If (statusCode = TestSet.MT8855.StatusCode.success) OrElse (statusCode = TestSet.MT8855.StatusCode.InvalidSettingApplied AndAlso settingsStatusCode = TestSet.MT8855.StatusCode.olderConfigurationFileVersion) Then
                    ' Only the stored path changes here; the UI is told through UpdateFilePaths
                    ' after the final status check.
                    mSettingsFilePath = e.FilePath
                End If
                mUserInterface.RemoveWaitMessage()
            End If

        ElseIf file.Extension.ToUpper = mTestPlanFileExtension Then
            'Check version of file
            settingsStatusCode = mAutoTest.CheckTestPlanVersion(e.FilePath)
            ' Same older version prompt as for settings files, with test plan wording.
            If settingsStatusCode = TestSet.MT8855.StatusCode.olderConfigurationFileVersion Then
                Dim message As String = "The test plan was created with an earlier version of BlueAudio" + Microsoft.VisualBasic.vbCrLf + "Some settings may be set to their default values." + Microsoft.VisualBasic.vbCrLf + Microsoft.VisualBasic.vbCrLf + "Do you wish to try and load the test plan?"
                Dim caption As String = "Older Test Plan Version"
                If mUserInterface.DisplayMessage(caption, message, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> System.Windows.Forms.DialogResult.Yes Then
                    proceed = False
                End If
            End If
            If proceed Then
                ' Unlike the settings branch, this wait message is shown whatever DisplayMessage
                ' says.
                mUserInterface.DisplayWaitMessage("Loading test plan")
                statusCode = mAutoTest.LoadTestPlanFromFile(e.FilePath, invalidSettings)
                ' Uses the same acceptance rule as settings files: success, or
                ' InvalidSettingApplied when the file was older.
                If (statusCode = TestSet.MT8855.StatusCode.success) OrElse (statusCode = TestSet.MT8855.StatusCode.InvalidSettingApplied AndAlso settingsStatusCode = TestSet.MT8855.StatusCode.olderConfigurationFileVersion) Then
                    mTestPlanFilePath = e.FilePath
                End If
                mUserInterface.RemoveWaitMessage()
            End If

        End If
        ' A failure is reported only when the load did not succeed and the file was not older. For
        ' an older file the failure report is skipped whatever statusCode holds, even when the
        ' user declined, and the file paths are refreshed instead.
        If Not statusCode = TestSet.MT8855.StatusCode.success AndAlso Not settingsStatusCode = TestSet.MT8855.StatusCode.olderConfigurationFileVersion Then
            ' invalidSettings carries whatever the load filled in about settings that could not be
            ' applied.
            mBlueAudioStatus.ReportInstrumentFailure(statusCode, invalidSettings)
        Else
            mUserInterface.UpdateFilePaths(mSettingsFilePath, mTestPlanFilePath)
        End If

        ' Runs on every path, so the UI configuration and status match what is now on the test set
        ' or in the test plan.
        mBlueAudioStatus.RefreshUIActiveConfiguration(True)
        mBlueAudioStatus.UpdateBlueAudioStatus()
    End Sub

    ''' <summary>
    ''' The measurement mode, not the file extension, decides what is saved: Manual saves the test
    ''' set settings, Auto saves the test plan. A failure is reported through the status object.
    ''' </summary>
    Private Sub FileSaveRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs)
        Dim statusCode As TestSet.MT8855.StatusCode

        mBlueAudioStatus.UpdateBlueAudioStatus()

        ' The failure branch shows no wait message, so the RemoveWaitMessage after it is never
        ' needed for it.
        Select Case mMeasurementMode
            Case UserInterface.MeasurementMode.Manual
                mUserInterface.DisplayWaitMessage("Saving settings")
                statusCode = mTestSetContainer.ActiveTestSet.SaveSettings(e.FilePath)
                If Not statusCode = TestSet.MT8855.StatusCode.success Then
                    mBlueAudioStatus.ReportInstrumentFailure(statusCode, Nothing)
                Else
                    mSettingsFilePath = e.FilePath
                End If
            Case UserInterface.MeasurementMode.Auto
                mUserInterface.DisplayWaitMessage("Saving test plan")
                statusCode = mAutoTest.SaveTestPlanToFile(e.FilePath)
                If Not statusCode = TestSet.MT8855.StatusCode.success Then
                    mBlueAudioStatus.ReportInstrumentFailure(statusCode, Nothing)
                Else
                    ' On success mAutoTest keeps the saved name itself, and it is read back
                    ' through TestPlanFileName below.
                    mAutoTest.SetTestPlanFileName(e.FilePath)
                End If
            Case Else
                Throw New Exception(String.Format("Unknown Measurement Mode: {0}", mMeasurementMode))
        End Select
        mUserInterface.RemoveWaitMessage()
        ' The test plan path comes from mAutoTest rather than mTestPlanFilePath, so a saved name
        ' reaches the UI even though mTestPlanFilePath is not changed.
        mUserInterface.UpdateFilePaths(mSettingsFilePath, mAutoTest.TestPlanFileName)
        mBlueAudioStatus.UpdateBlueAudioStatus()
    End Sub

    ''' <summary>
    ''' Resolves the database file from My.Settings.dbFilename. If the setting is unset, the default
    ''' database in the startup folder is used. A bare name such as "lab.bdb" becomes
    ''' StartupPath\lab.bdb, and a value that already has a folder is returned unchanged.
    ''' </summary>
    Private Function GetDBFilename() As String
        Dim retVal As String = My.Settings.dbFilename

        If retVal = "" Then
            'The default database in the application's startup directory
            retVal = System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "BlueAudio Database 1.bdb")
        ElseIf System.IO.Path.GetDirectoryName(retVal) = "" Then
            'Just the filename, so add the default database path
            retVal = System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, My.Settings.dbFilename)
        End If

        ' The constructor passes this value to DatabaseControl.
        Return retVal
    End Function

    ''' <summary>
    ''' Reloads the settings from powerdown.sfm in the startup folder, the same file
    ''' SaveSettingsFromTestSet writes. It sends the file through the normal load handler with no
    ''' sender and with its wait message turned off.
    ''' </summary>
    Private Function LoadSettingsToTestSet() As Boolean

        ' Uses a fixed name, so each save at close or before the firmware loader replaces the
        ' previous one.
        Dim settingsFileName As String = Application.StartupPath + "\powerdown.sfm"

        ' On a first run with no saved file, only the status is updated.
        If System.IO.File.Exists(settingsFileName) Then
            mBlueAudioStatus.UpdateBlueAudioStatus()
            Dim args As New FileAccessRequestedEventArgs(settingsFileName)
            args.DisplayMessage = False
            ' Reusing the UI handler keeps the older version prompt and the failure reporting the
            ' same as for a file the user picks.
            FileLoadRequestedEventHandlingMethod(Nothing, args)
        End If

        mBlueAudioStatus.UpdateBlueAudioStatus()
    End Function
#Region " Debug Log View State Handlers"

    ''' <summary>
    ''' Ignored unless the active test set is connected and compatible. In Manual mode it runs
    ''' measurements once or continuously, or stops them, on the test set itself. In Auto mode it
    ''' starts or stops the test plan through mAutoTest.
    ''' </summary>
    Private Sub TestSequenceExecutionStateChangeRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As TestSequenceExecutionStateChangeRequestedEventArgs)
        'IF running manual measurements, start the measurement on the test set

        If mTestSetContainer.ActiveTestSet.TestSetConnected = True AndAlso mTestSetContainer.ActiveTestSet.TestSetCompatibility = TestSet.MT8855.TestSetCompatibilityStatus.Compatible Then
            If mMeasurementMode = UserInterface.MeasurementMode.Manual Then
                ' Starts as success, so a Stop request, whose result is not captured, never shows
                ' an error dialog.
                Dim measStatus As TestSet.MT8855.StatusCode = TestSet.MT8855.StatusCode.success
                Select Case e.TestSequenceExecutionState
                    Case TestSet.MT8855.TestSequenceExecutionState.Continuous
                        ' Previous results are cleared only when a new run is started, not when
                        ' measurements are stopped.
                        mUserInterface.ClearMeasurementResults()
                        measStatus = mTestSetContainer.ActiveTestSet.RunMeasurementsContinuously()
                    Case TestSet.MT8855.TestSequenceExecutionState.Single
                        mUserInterface.ClearMeasurementResults()
                        measStatus = mTestSetContainer.ActiveTestSet.RunMeasurementsOnce()
                    Case TestSet.MT8855.TestSequenceExecutionState.None
                        mTestSetContainer.ActiveTestSet.StopMeasurements()
                    Case Else
                        'do nothing
                End Select
                If measStatus <> TestSet.MT8855.StatusCode.success Then
                    Dim measStatusInfoMessage As String =  String.Empty
                    ' Codes not listed here still open the dialog, but with an empty message text.
                    Select Case measStatus
                        Case TestSet.MT8855.StatusCode.BootModeOnlyCommandSent
                            measStatusInfoMessage = "The test set is in its boot mode"
                        Case TestSet.MT8855.StatusCode.FirmwareNotCompatible
                            measStatusInfoMessage = "The firmware is not compatible"
                        Case TestSet.MT8855.StatusCode.ConnectionListnerTimedOut
                            measStatusInfoMessage = "Communication to the test set has been lost"
                        Case TestSet.MT8855.StatusCode.FileAccessError
                            measStatusInfoMessage = "The PESQ reference file does not exist"
                        Case TestSet.MT8855.StatusCode.sendingCommandFailed
                            measStatusInfoMessage = "No response from the test set"
                        Case TestSet.MT8855.StatusCode.NotConnectedToSimulator
                            measStatusInfoMessage = "There is no Bluetooth connection to the DUT"
                        Case TestSet.MT8855.StatusCode.PassThroughModeEnabled
                            measStatusInfoMessage = "The test set is in Pass Through mode"
                        Case TestSet.MT8855.StatusCode.measurementsAlreadyRunning
                            measStatusInfoMessage = "Measurements are already running"
                    End Select
                    mUserInterface.DisplayMessage("Could Not Start Measurements", measStatusInfoMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
                ' Only the Manual branch updates the status here; in Auto mode this is left to
                ' mAutoTest.
                mBlueAudioStatus.UpdateBlueAudioStatus()
            Else 'mMeasurementMode = UserInterface.MeasurementMode.Auto 
                ' Autotest now handles this
                Select Case e.TestSequenceExecutionState
                    ' Auto mode has no continuous run; Single starts the plan against the current
                    ' active test set.
                    Case TestSet.MT8855.TestSequenceExecutionState.Single
                        mAutoTest.StartTestPlan(mTestSetContainer.ActiveTestSet)
                    Case TestSet.MT8855.TestSequenceExecutionState.None
                        ' Any other state, including Continuous, is ignored in Auto mode.
                        mAutoTest.StopTestPlan(False)
                    Case Else
                        'do nothing
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Calibration runs only in Manual mode with a connected, compatible test set, and the result
    ''' is read back from PassThroughOutputLevelCalibrated so the UI shows the instrument's own
    ''' state. The status is updated in every case.
    ''' </summary>
    Private Sub PassThroughCalibrationRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As EventArgs)
        If mTestSetContainer.ActiveTestSet.TestSetConnected = True AndAlso mTestSetContainer.ActiveTestSet.TestSetCompatibility = TestSet.MT8855.TestSetCompatibilityStatus.Compatible Then
            If mMeasurementMode = UserInterface.MeasurementMode.Manual Then
                mTestSetContainer.ActiveTestSet.PerformPassThroughCalibration()
                mUserInterface.UpdatePassThroughCalibrationState(mTestSetContainer.ActiveTestSet.PassThroughOutputLevelCalibrated)
            End If
        End If
        mBlueAudioStatus.UpdateBlueAudioStatus()
    End Sub

    ''' <summary>
    ''' The result is returned to the UI through the ByRef status. Outside Manual mode the
    ''' instrument is not touched and measurementsAlreadyRunning is returned instead; the three PESQ
    ''' handlers below follow the same rule.
    ''' </summary>
    Private Sub AutomaticPesqCalibrationStartEventHandlingMethod(ByRef status As TestSet.MT8855.StatusCode)
        If mMeasurementMode = UserInterface.MeasurementMode.Manual Then
            status = mTestSetContainer.ActiveTestSet.StartPesqAutoCalibration
        Else
            status = TestSet.MT8855.StatusCode.measurementsAlreadyRunning
        End If
    End Sub

    ''' <summary>
    ''' calVoltage is passed through unchanged to the test set's manual PESQ calibration.
    ''' </summary>
    Private Sub ManualPesqCalibrationStartEventHandlingMethod(ByVal calVoltage As Single, ByRef status As TestSet.MT8855.StatusCode)
        If mMeasurementMode = UserInterface.MeasurementMode.Manual Then
            status = mTestSetContainer.ActiveTestSet.StartPesqManualCalibration(calVoltage)
        Else
            status = TestSet.MT8855.StatusCode.measurementsAlreadyRunning
        End If
    End Sub

    ''' <summary>
    ''' Saves the automatic PESQ calibration to the given file, but only in Manual mode.
    ''' </summary>
    Private Sub AutomaticPesqCalibrationSaveEventHandlingMethod(ByVal filename As String, ByRef status As TestSet.MT8855.StatusCode)
        If mMeasurementMode = UserInterface.MeasurementMode.Manual Then
            status = mTestSetContainer.ActiveTestSet.SavePesqAutoCalibration(filename)
        Else
            status = TestSet.MT8855.StatusCode.measurementsAlreadyRunning
        End If
    End Sub

    ''' <summary>
    ''' Saves the manual PESQ calibration to the given file, but only in Manual mode.
    ''' </summary>
    Private Sub ManualPesqCalibrationSaveEventHandlingMethod(ByVal filename As String, ByRef status As TestSet.MT8855.StatusCode)
        If mMeasurementMode = UserInterface.MeasurementMode.Manual Then
            status = mTestSetContainer.ActiveTestSet.SavePesqManualCalibration(filename)
        Else
            status = TestSet.MT8855.StatusCode.measurementsAlreadyRunning
        End If
    End Sub

    ''' <summary>
    ''' e.Status keeps the result of the enable attempt, not of reading the options back. Unless the
    ''' option number or code was rejected as invalid, the enabled options are read again. Any read
    ''' failure gives an empty list, so e.EnabledOptions is always set.
    ''' </summary>
    Private Sub EnableOptionRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As EnableOptionRequestedEventArgs)
        e.Status = mTestSetContainer.ActiveTestSet.EnableOption(e.OptionNumber, e.EnableCode)
        If e.Status <> TestSet.MT8855.StatusCode.invalidParameterPassed Then
            Dim options As List(Of UShort) = New List(Of UShort)()
            Dim status As TestSet.MT8855.StatusCode = mTestSetContainer.ActiveTestSet.GetEnabledOptions(options)
            If status = TestSet.MT8855.StatusCode.success Then
                e.EnabledOptions = options
            Else
                e.EnabledOptions = New List(Of UShort)()
            End If
        Else
            e.EnabledOptions = New List(Of UShort)()
        End If
    End Sub

    ''' <summary>
    ''' Works like the enable handler: the disable result goes into e.Status and the refreshed list,
    ''' or an empty list, into e.EnabledOptions.
    ''' </summary>
    Private Sub DisableOptionRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As DisableOptionRequestedEventArgs)
        e.Status = mTestSetContainer.ActiveTestSet.DisableOption(e.OptionNumber)
        If e.Status <> TestSet.MT8855.StatusCode.invalidParameterPassed Then
            Dim options As List(Of UShort) = New List(Of UShort)()
            Dim status As TestSet.MT8855.StatusCode = mTestSetContainer.ActiveTestSet.GetEnabledOptions(options)
            If status = TestSet.MT8855.StatusCode.success Then
                e.EnabledOptions = options
            Else
                e.EnabledOptions = New List(Of UShort)()
            End If
        Else
            e.EnabledOptions = New List(Of UShort)()
        End If
    End Sub

    ''' <summary>
    ''' Only the status is returned; the UI gets no new options list from this handler.
    ''' </summary>
    Private Sub DisableAllOptionsRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As DisableAllOptionsRequestedEventArgs)
        e.Status = mTestSetContainer.ActiveTestSet.DisableAllOptions()
    End Sub

    ''' <summary>
    ''' Here e.Status is the result of the read itself, and a failed read gives an empty list.
    ''' </summary>
    Private Sub CurrentEnabledOptionsRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As CurrentEnabledOptionsRequestedEventArgs)
        Dim options As List(Of UShort) = New List(Of UShort)()
        Dim status As TestSet.MT8855.StatusCode = mTestSetContainer.ActiveTestSet.GetEnabledOptions(options)
        If status = TestSet.MT8855.StatusCode.success Then
            e.EnabledOptions = options
        Else
            e.EnabledOptions = New List(Of UShort)()
        End If
        e.Status = status
    End Sub
    ''' <summary>
    ''' Decides whether to write powerdown.sfm. A True abortSave is the case that saves. No test set
    ''' connected: save. Connected with code Code_None: no save. Connected with any other code: save
    ''' only if the test set is compatible.
    ''' </summary>
    Private Sub SaveSettingsFromTestSet()
        Dim instrumentCode As TestSet.MT8855.TestSetCodeStatus
        Dim statusCode As TestSet.MT8855.StatusCode = Nothing
        Dim abortSave As Boolean = False

        If mTestSetContainer.ActiveTestSet.TestSetConnected = False Then
            abortSave = True
        Else
            ' Only instrumentCode is used below; the returned statusCode is not checked.
            statusCode = mTestSetContainer.ActiveTestSet.GetCodeType(mTestSetContainer.ActiveTestSet.Serial, instrumentCode)
            If instrumentCode = TestSet.MT8855.TestSetCodeStatus.Code_None Then
                abortSave = False
            Else
                If mTestSetContainer.ActiveTestSet.TestSetCompatibility = TestSet.MT8855.TestSetCompatibilityStatus.Compatible Then
                    abortSave = True    'Save the settings
                Else
                    abortSave = False
                End If
            End If
        End If

        If abortSave = True Then
            ' The same path LoadSettingsToTestSet reads at the next start.
            mTestSetContainer.ActiveTestSet.SaveSettings(Application.StartupPath + "\powerdown.sfm")
        End If

    End Sub

    Private Sub SendAtCommandRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As SendAtCommandRequestedEventArgs)

    End Sub

    ''' <summary>
    ''' Refuses the change, and tells the UI through e.ModeChangeRefused, when pass through mode is
    ''' on and the Bluetooth link is disconnected or listening. In that case the mode and status
    ''' stay as they were.
    ''' </summary>
    Private Sub MeasurementModeChangeRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As MeasurementModeChangeRequestedEventArgs)
        'Check bt state
        If mTestSetContainer.ActiveTestSet.PassThroughModeEnabled = True Then
            If mTestSetContainer.ActiveTestSet.ConnectionState = TestSet.MT8855.BluetoothConnectionState.Disconnect OrElse mTestSetContainer.ActiveTestSet.ConnectionState = TestSet.MT8855.BluetoothConnectionState.Listening Then
                e.ModeChangeRefused = True
                Exit Sub
            End If
        End If

        SetMeasurementMode(e.MeasurementMode)
        ' The new mode is passed in so the status reflects it right away.
        mBlueAudioStatus.UpdateBlueAudioStatus(mMeasurementMode)
    End Sub

    ''' <summary>
    ''' In the shown code this is the only place mMeasurementMode is assigned, and it keeps the two
    ''' dispatchers' copies equal to it, so events are routed by the same mode the handlers check.
    ''' </summary>
    Private Sub SetMeasurementMode(ByVal mode As UserInterfaceBase.MeasurementMode)
        mMeasurementMode = mode
        mMT8855AEvents.MeasurementMode = mode
        mConfigEvents.MeasurementMode = mode
    End Sub

    ''' <summary>
    ''' Handles the debug log commands: read or set the state and filter, save the log data to a
    ''' file, clear the log, or set only the filter. Any other command does nothing.
    ''' </summary>
    Private Sub LogControlRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As LogControlArgs)
        If e.Cmd = LogControlArgs.LogControlCmd.GetStatus Then
            e.Enabled = mTestSetContainer.ActiveTestSet.DebugLogState
            e.Filter = mTestSetContainer.ActiveTestSet.DebugLogFilter
        ElseIf e.Cmd = LogControlArgs.LogControlCmd.SetStatus Then
            'Set the state of the enabled logging.
            mTestSetContainer.ActiveTestSet.DebugLogState = e.Enabled
            ' The filter is set together with the enabled state, so SetStatus also replaces any
            ' earlier SetFilter.
            mTestSetContainer.ActiveTestSet.DebugLogFilter = e.Filter
        ElseIf e.Cmd = LogControlArgs.LogControlCmd.GetData Then
            'The loop will keep reading the data until all the data is read or we have problems reading the data.
            ReadDebugIntoFile(e)
            Dim done As Boolean = mTestSetContainer.ActiveTestSet.DebugLogState
        ElseIf e.Cmd = LogControlArgs.LogControlCmd.ClearData Then
            'Clear out the debuglog data.
            mTestSetContainer.ActiveTestSet.DebugLogClear()
            'Update the View
            Dim logSize As UInt16 = mTestSetContainer.ActiveTestSet.GetDebugLogSize()
            ' After clearing, the log size is read back from the instrument and the progress bar
            ' is reset to zero.
            Dim updateData As UserInterfaceBase.DebugLogStatusStruct
            updateData.LogSize = logSize
            updateData.Progress = 0
            mUserInterface.DebugLogFormUpdate(updateData)
        ElseIf e.Cmd = LogControlArgs.LogControlCmd.SetFilter Then
            ' Changes only the filter and leaves the log's enabled state as it is.
            mTestSetContainer.ActiveTestSet.DebugLogFilter = e.Filter
        End If

    End Sub

    ''' <summary>
    ''' Copies the instrument's debug log into e.Filename in blocks of up to MAX_LOG_READ_LENGTH
    ''' bytes and updates the progress view after each block. The progress bar is reset even when
    ''' nothing is written.
    ''' </summary>
    Private Sub ReadDebugIntoFile(ByVal e As LogControlArgs)
        ' The log state is read first and written back after the file is closed, but only when a
        ' file was written.
        Dim state As Boolean = mTestSetContainer.ActiveTestSet.DebugLogState
        'Get the current size of the debuglog and reset the progress bar to the beginning
        Dim logSize As UInt16 = mTestSetContainer.ActiveTestSet.GetDebugLogSize()
        ' The starting size is kept as the fixed total for the progress bar while logSize counts
        ' down.
        Dim logSizeInitial As UInt16 = logSize
        Dim numBytesRead As UInt16
        Dim updateData As UserInterfaceBase.DebugLogStatusStruct
        updateData.LogSize = logSizeInitial
        updateData.Progress = 0
        mUserInterface.DebugLogFormUpdate(updateData)

        'If there is no filename or no data then don't write it out
        If Not (e.Filename = Nothing) And (logSize > 0) Then
            'Open the output file
            Dim filestream As New IO.FileStream(e.Filename, IO.FileMode.Create)
            Dim binaryfile As New IO.BinaryWriter(filestream)
            ' An upper bound of 1000 gives 1001 elements; only numBytesRead bytes are ever written
            ' from it.
            Dim readBuffer(MAX_LOG_READ_LENGTH) As Byte ' Allow one spare location
            Dim readBlockSize As UInt16
            Dim readOffset As UInt16

            Dim errorOccurred As Boolean = False
            readOffset = 0
            ' The loop ends when every byte has been read or a block comes back short.
            While ((logSize > 0) And (errorOccurred = False))
                If logSize >= MAX_LOG_READ_LENGTH Then
                    readBlockSize = MAX_LOG_READ_LENGTH
                Else
                    readBlockSize = logSize
                End If
                ' readOffset moves forward by each block; with 2500 bytes the reads start at
                ' offsets 0, 1000 and 2000, and progress goes to 1000, 2000 and 2500.
                numBytesRead = mTestSetContainer.ActiveTestSet.ReadDebugLogBlock(readOffset, readBlockSize, readBuffer(0))
                ' A short read stops the loop; the file then keeps only the blocks read so far,
                ' and the rest is not retried.
                If numBytesRead <> readBlockSize Then
                    errorOccurred = True
                Else
                    readOffset += numBytesRead
                    updateData.LogSize = logSizeInitial
                    updateData.Progress += numBytesRead
                    mUserInterface.DebugLogFormUpdate(updateData)
                    logSize -= numBytesRead
                    ' The block is written after the progress update, and only after a full read.
                    binaryfile.Write(readBuffer, 0, numBytesRead)
                End If
            End While

            ' The writer is closed first, then the stream under it.
            binaryfile.Close()
            filestream.Close()
            mTestSetContainer.ActiveTestSet.DebugLogState = state
        End If
    End Sub

#End Region

End Class
