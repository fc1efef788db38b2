#Region "  Imports  "

Imports Rendalor.SELNOVAN.MT8855x.TestSet
Imports Rendalor.SELNOVAN.FileSaveHelpers
Imports System.Xml.Serialization

#End Region

Namespace AutoTest

    ''' <summary>
    ''' Main Auto Test derived from AutoTestPlan class.
    ''' This class handles the communication between the user interface and the MT8855
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()> _
    Public Class MainAutoTest
        Inherits AutoTestPlan

#Region "  Member Variables  "

        'Constants
        Private Const mAutoTestReportXslFilePath As String = "\AutoTestReport.xsl"
        ''' <summary>
        ''' Both names start with a backslash because they are appended directly to
        ''' Application.StartupPath, which has no trailing separator.
        ''' </summary>
        Private Const mAutoTestReportXmlFilePath As String = "\AutoTestReport.xml"

        'Test Plan
        Dim mTestPlanFilePath As String

        'User Interface Class.
        Private mUserInterface As UserInterface
        Private mBlueAudioStatus As BlueAudioStatus
        Private mDatabaseControl As DatabaseControl
        Private mTestSetContainer As TestSetContainer

        Private mTestPlanModified As Boolean = False

        Private mGenerateReport As Boolean
        Private mUpdateDatabase As Boolean

#End Region '  Member Variables  

#Region "  Enums  "

#End Region '  Enums  

#Region "  Constants  "

        Private Const CRCSize As Integer = 24
        Private Const CRCPoly As UInteger = &H65BUI
        Private Const CRCSeed As UInteger = &H555555UI

#End Region '  Constants  

#Region "  Constructors  "

        ''' <summary>
        ''' Initializes the class
        ''' </summary>
        ''' <param name="userInterfaceObj">Main user interface reference</param>
        ''' <param name="testSetContainerObj">Test set container reference</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal userInterfaceObj As UserInterface, ByVal testSetContainerObj As TestSetContainer, _
                       ByVal databaseControlObj As DatabaseControl, ByVal blueAudioStatusObj As BlueAudioStatus)

            'Initialize member variables
            mUserInterface = userInterfaceObj
            mTestSetContainer = testSetContainerObj
            mDatabaseControl = databaseControlObj
            mBlueAudioStatus = blueAudioStatusObj

            AddUIHandlers()

            AddHandler UpdateMessage, AddressOf UpdateUIMessageEventHandler

            'Add the status handler
            AddHandler TestPlanEvent, AddressOf TestPlanEventHandler

            'Add the test case event handler
            AddHandler AutoTestCase.TestCaseEvent, AddressOf TestCaseEventHandler
            AddHandler AutoTestCase.UpdateMessage, AddressOf UpdateMessageFromTestCase

            'add a default test case.
            Me.TestCases.Add(New AutoTestCase())

            ' The user interface is refreshed only after all handlers are attached and the default
            ' case exists.
            UpdateUI()

        End Sub

        ''' <summary>
        ''' This constructor leaves the user interface, status, database and test set references
        ''' unset. It adds no handlers and no test case, so an instance built this way only carries
        ''' plan data.
        ''' </summary>
        Private Sub New()

        End Sub

#End Region '  Constructors  

#Region "  Properties  "

        ''' <summary>
        ''' Changing this option marks the plan as modified, including when it is set while loading
        ''' a file.
        ''' </summary>
        Public Property UpdateDatabase() As Boolean
            Get
                Return mUpdateDatabase
            End Get
            Set(ByVal value As Boolean)
                mUpdateDatabase = value
                mTestPlanModified = True
            End Set
        End Property

        ''' <summary>
        ''' Changing this option marks the plan as modified, including when it is set while loading
        ''' a file.
        ''' </summary>
        Public Property GenerateReport() As Boolean
            Get
                Return mGenerateReport
            End Get
            Set(ByVal value As Boolean)
                mGenerateReport = value
                mTestPlanModified = True
            End Set
        End Property

        Public ReadOnly Property TestPlanFileName() As String
            Get
                Return mTestPlanFilePath
            End Get
        End Property

#End Region '  Properties  

#Region "  Methods  "

        Public Sub SetTestPlanFileName(ByVal fileName As String)
            mTestPlanFilePath = fileName
        End Sub

        ''' <summary>
        ''' 'Set all the user interface event handlers.
        ''' </summary>
        Private Sub AddUIHandlers()

            AddHandler mUserInterface.TestCaseLoopCounterUpdated, AddressOf TestCaseLoopCounterUpdatedEventHandlingMethod
            AddHandler mUserInterface.TestPlanAddTestCaseRequested, AddressOf TestPlanAddTestCaseRequestedEventHandlingMethod
            AddHandler mUserInterface.TestPlanDuplicateTestCaseRequested, AddressOf TestPlanDuplicateTestCaseRequestedEventHandlingMethod
            AddHandler mUserInterface.TestPlanEditTestCaseRequested, AddressOf TestPlanEditTestCaseRequestedEventHandlingMethod
            AddHandler mUserInterface.TestPlanEditTestPlanRequested, AddressOf TestPlanEditTestPlanRequestedEventHandlingMethod
            AddHandler mUserInterface.TestPlanRemoveTestCaseRequested, AddressOf TestPlanRemoveTestCaseRequestedEventHandlingMethod

            AddHandler mUserInterface.DatabaseDisplayReport, AddressOf DatabaseDisplayReportEventHandlingMethod

        End Sub

        ''' <summary>
        ''' Event handler for the bluetooth configuration updated event from the main user interface.
        ''' </summary>
        ''' <param name="sender">Object passing this event</param>
        ''' <param name="e">BluetoothConfigurationUpdateEventArgs for this event.  Contains the bluetooth configuration parameters</param>
        ''' <remarks></remarks>
        Public Sub BluetoothConfigurationUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As BluetoothConfigurationUpdatedEventArgs)

            'Create invalid list and configuration structure
            Dim invalidList As New List(Of MT8855.InvalidSettingInfo)
            Dim uiBtConfig As New UserInterfaceBase.BluetoothConfiguration
            Dim mt8855BtConfig As New MT8855.BluetoothConfiguration
            Dim status As MT8855.StatusCode = MT8855.StatusCode.NoError

            'Convert from UI configuration structure to MT8855 configuration structure.
            If (Convert.UiToMt8855BluetoothConfiguration(e.BluetoothConfiguration, mt8855BtConfig, invalidList) _
                                                                = Convert.ConversionStatus.Failed) Then

                'Report invalid settings.
                mBlueAudioStatus.ReportInvalidSettings(invalidList)
                ' A failed conversion always marks validation as failed. After an instrument
                ' failure, the result comes from ReportInstrumentFailure instead.
                e.ValidationFailed = True
            Else
                'Sends the bluetooth configuration command to the MT8855.
                For Each testCase As AutoTestCase In Me.TestCases
                    Dim enabled As Boolean
                    Dim currentBtConfig As New MT8855.BluetoothConfiguration
                    ' The enable flag must be read before SetBluetoothConfiguration overwrites it,
                    ' because it is restored after the call.
                    testCase.Configuration.GetBluetoothConfiguration(currentBtConfig)
                    enabled = currentBtConfig.bluetoothConnectionEnabled
                    status = testCase.Configuration.SetBluetoothConfiguration(mt8855BtConfig, invalidList)
                    If status <> MT8855.StatusCode.NoError Then
                        'Reports the error status.
                        e.ValidationFailed = mBlueAudioStatus.ReportInstrumentFailure(status, invalidList)
                        ' Stopping at the first failure leaves the test cases before it already
                        ' holding the new configuration. The user interface is still refreshed
                        ' after the loop.
                        Exit For
                    End If

                    ' Every test case receives the new Bluetooth configuration, but only the
                    ' edited case (e.TestCaseIndex) keeps the connection-enable value from it. The
                    ' others get back the enable value read before the Set call, so each case
                    ' keeps its own connection on/off choice.
                    If testCase IsNot Me.TestCases(e.TestCaseIndex) Then
                        testCase.Configuration.SetBluetoothConnectionEnable(enabled)
                    End If
                Next

                'Updates the Auto Test and bluetooth status user interface.
                Me.UpdateUI()
            End If

        End Sub

        ''' <summary>
        ''' Event handler for the bluetooth connection enable update event from the user interface.
        ''' </summary>
        ''' <param name="sender">Object passing this event</param>
        ''' <param name="e">BluetoothConnectionEnableUpdatedEventArgs for this event.  Passes the bluetooth connection enable value</param>
        ''' <remarks></remarks>
        Public Sub BluetoothConnectionEnableUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As BluetoothConnectionEnableUpdatedEventArgs)
            ' Only the selected test case changes here, unlike a full Bluetooth configuration
            ' update, which goes to every case.
            TestCases(e.TestCaseIndex).Configuration.SetBluetoothConnectionEnable(e.BluetoothConnectionEnabled)

            UpdateUI()
        End Sub

        Public Sub SystemModeUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As SystemModeUpdatedEventArgs)
            TestCases(e.TestCaseIndex).Configuration.SetBluetoothConnectionEnable(e.BluetoothConnectionEnabled)
            TestCases(e.TestCaseIndex).Configuration.SetPassThroughEnable(e.PassThroughEnabled)
            UpdateUI()
        End Sub

        ''' <summary>
        ''' Event handler for the bluetooth profile configuration updated event from the main user interface.
        ''' </summary>
        ''' <param name="sender">Object passing this event</param>
        ''' <param name="e">BluetoothProfileConfigurationUpdateEventArgs for this event.  Contains the bluetooth profile parameters</param>
        ''' <remarks></remarks>
        Public Sub BluetoothProfileConfigurationUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As BluetoothProfileConfigurationUpdatedEventArgs)

            'Generate the invalid list.
            Dim invalidList As New List(Of MT8855.InvalidSettingInfo)

            'Convert from UI configuration structure to MT8855 configuration structure.
            Dim uiConfig As New UserInterfaceBase.BluetoothProfileConfiguration
            Dim modelConfig As New MT8855.BluetoothProfileConfiguration
            Dim status As MT8855.StatusCode = MT8855.StatusCode.NoError
            If (Convert.UiToMt8855BluetoothProfileConfiguration(e.BluetoothProfileConfiguration, modelConfig, invalidList) _
                = Convert.ConversionStatus.Failed) Then

                'Report invalid settings.
                mBlueAudioStatus.ReportInvalidSettings(invalidList)
                e.ValidationFailed = True
            Else
                'Sends the bluetooth configuration command to the MT8855.
                status = TestCases(e.TestCaseIndex).Configuration.SetBluetoothProfile(modelConfig, invalidList)

                If status <> MT8855.StatusCode.NoError Then

                    'Report the error status.
                    e.ValidationFailed = mBlueAudioStatus.ReportInstrumentFailure(status, invalidList)
                Else
                    'Updates the Auto Test and bluetooth status user interface.
                    UpdateUI()
                End If
            End If

        End Sub

        ''' <summary>
        ''' Event handler for the measurement configuration updated event from the main user interface.
        ''' </summary>
        ''' <param name="sender">Object passing this event</param>
        ''' <param name="e">MeasurementConfigurationUpdatedEventArgs for this event.  Contains the measurement configuration parameters</param>
        ''' <remarks></remarks>
        Public Sub MeasurementConfigurationUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As MeasurementConfigurationUpdatedEventArgs)
            'Generate the invalid list.
            Dim invalidList As New List(Of MT8855.InvalidSettingInfo)

            'Create the configuration structure.
            Dim uiConfig As New UserInterfaceBase.MeasurementConfiguration
            Dim mt8855Config As New MT8855.MeasurementConfiguration
            Dim status As MT8855.StatusCode = MT8855.StatusCode.NoError

            uiConfig = e.MeasurementConfiguration

            'Convert from UI configuration structure to MT8855 configuration structure.
            If (Convert.UiToMt8855MeasurementConfiguration(uiConfig, mt8855Config, invalidList) _
                    = Convert.ConversionStatus.Failed) Then

                'Report invalid settings.
                mBlueAudioStatus.ReportInvalidSettings(invalidList)
                e.ValidationFailed = True
            Else
                If e.ThdMeasurementResultUnitsChanged Then
                    ' The upper limit is passed as both source and destination, so the stored
                    ' limit is rewritten in place for the newly selected THD result units.
                    MT8855.ConvertThdMeasurementResult(mt8855Config.thdMeasurementLimits.upperLimit, mt8855Config.thdMeasurementLimits.upperLimit, _
                                    mt8855Config.thdMeasurementConfiguration.resultUnits)
                End If
                If e.ThdPlusNMeasurementResultUnitsChanged Then
                    ' The THD+N limit follows the same in-place rewrite as the THD limit above.
                    MT8855.ConvertThdMeasurementResult(mt8855Config.thdPlusNMeasurementLimits.upperLimit, mt8855Config.thdPlusNMeasurementLimits.upperLimit, _
                                    mt8855Config.thdPlusNMeasurementConfiguration.resultUnits)
                End If

                ' A validation-only request checks the settings under e.SettingsId. It does not
                ' store them in the test case and does not refresh the user interface.
                If e.ValidateOnly Then
                    'Sets the measurement configuration command to the MT8855.
                    status = TestCases(e.TestCaseIndex).Configuration.ValidateMeasurementConfiguration(mt8855Config, e.SettingsId, invalidList)
                Else
                    status = TestCases(e.TestCaseIndex).Configuration.SetMeasurementConfiguration(mt8855Config, invalidList)
                End If
                If status <> MT8855.StatusCode.NoError Then

                    'Reports the error status.
                    e.ValidationFailed = mBlueAudioStatus.ReportInstrumentFailure(status, invalidList)
                Else
                    If Not e.ValidateOnly Then
                        'Tell the user interface to be refreshed
                        UpdateUI()
                    End If
                End If

            End If

        End Sub

        ''' <summary>
        ''' Event handler for the test set configuration updated event from the main user interface.
        ''' </summary>
        ''' <param name="sender">Object passing this event</param>
        ''' <param name="e">TestSetConfigurationUpdateEventArgs for this event.  Contains the test set configuration parameters</param>
        ''' <remarks></remarks>
        Public Sub TestSetConfigurationUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As TestSetConfigurationUpdatedEventArgs)

            'Generate the invalid list.
            Dim invalidList As New List(Of MT8855.InvalidSettingInfo)

            'Create the configuration structure.
            Dim uiConfig As New UserInterfaceBase.TestSetConfiguration
            Dim mt8855Config As New MT8855.TestSetConfiguration
            Dim status As MT8855.StatusCode = MT8855.StatusCode.NoError

            'Convert from UI configuration structure to MT8855 configuration structure.
            If (Convert.UiToMt8855TestSetConfiguration(e.TestSetConfiguration, mt8855Config, invalidList) _
                = Convert.ConversionStatus.Failed) Then

                'Reports invalid settings.
                mBlueAudioStatus.ReportInvalidSettings(invalidList)
                e.ValidationFailed = True
            Else

                ' For a validation-only request, the conversion is the only check, and nothing is
                ' sent to the test case.
                If Not e.ValidateOnly Then
                    'Sends the test set configuration command to the MT8855.
                    status = TestCases(e.TestCaseIndex).Configuration.SetTestSetConfiguration(mt8855Config, invalidList)

                    If status <> MT8855.StatusCode.NoError Then

                        'Reports the error status.
                        e.ValidationFailed = mBlueAudioStatus.ReportInstrumentFailure(status, invalidList)
                    Else

                        'Updates the Auto Test and bluetooth status user interface.
                        UpdateUI()

                    End If
                End If

            End If

        End Sub

        ''' <summary>
        ''' Event handler for the test set status report from an MT8855.
        ''' </summary>
        ''' <param name="testset">MT8855 that is sending this event</param>
        ''' <param name="e">TestSetStatusReportEventArgs for this event.  Contains the status report type.</param>
        ''' <remarks></remarks>
        Public Sub TestSetStatusReportEventHandlingMethod(ByVal testset As MT8855, ByVal e As TestSetStatusReportEventArgs)


            Select Case e.ReportType

                Case TestSetStatusReportEventArgs.StatusReportType.UiKeyDetected
                    ' Do nothing

                Case TestSetStatusReportEventArgs.StatusReportType.KeepAliveTimerExpired
                    ' Do nothing

                Case TestSetStatusReportEventArgs.StatusReportType.HardwareError
                    UpdateMessageToUI("*** MT8855A Hardware Error ***")
                    ' A hardware error stops the running plan in addition to reporting the error
                    ' in the output box.
                    StopTestPlan(True)

                Case Else
                    ' Do nothing

            End Select

        End Sub

        ''' <summary>
        ''' An index of -1 selects the report held in memory from the last run. Any other index is
        ''' read from the database. If there is no report, ValidationFailed is set so the user
        ''' interface can react.
        ''' </summary>
        Private Sub DatabaseDisplayReportEventHandlingMethod(ByVal sender As Object, ByVal e As DatabaseDisplayReportEventArgs)
            Dim Report As AutoTestPlanReport = Nothing
            'Load report from database
            If (e.Index <> -1) Then
                If (mDatabaseControl.GetReport(e.Index, Report) = False) Then
                    e.ValidationFailed = True
                    Exit Sub
                End If

                DisplayAutoTestReport(Report)
            Else
                'Load Report from testplan running memory.
                If Me.TestReport IsNot Nothing Then
                    DisplayAutoTestReport(Me.TestReport)

                Else

                    e.ValidationFailed = True
                End If

            End If
        End Sub

        ''' <summary>
        ''' The XML file path is fixed, so each report overwrites the previous one in the startup
        ''' folder.
        ''' </summary>
        Private Sub DisplayAutoTestReport(ByVal autoTestReport As AutoTestPlanReport)

            mUserInterface.DisplayWaitMessage("Creating Report")
            Dim created As Boolean
            WriteXmlAutoTestResultsFile(Application.StartupPath & mAutoTestReportXmlFilePath, autoTestReport, _
                    Application.StartupPath & mAutoTestReportXslFilePath, created)

            mUserInterface.RemoveWaitMessage()

            ' The viewer is opened only if the file was fully written. After an I/O error, the
            ' message box has already been shown.
            If created = True Then
                mUserInterface.DisplayAutoTestReport(Application.StartupPath & mAutoTestReportXmlFilePath)
            End If

        End Sub

        ''' <summary>
        ''' Event handler for the test plan add test case requested from the main user interface.
        ''' </summary>
        ''' <param name="sender">object that sent the event.</param>
        ''' <param name="e">Event parameters</param>
        ''' <remarks></remarks>
        Private Sub TestPlanAddTestCaseRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As EventArgs)
            Dim newTestCase As New AutoTestCase

            ' A new case copies the Bluetooth settings of test case 0, so all cases share one link
            ' setup. If the plan is empty, for example after removing every case, the new case
            ' keeps its default settings.
            If Me.TestCases.Count > 0 Then

                Dim retreivedBluetoothConfig As New MT8855.BluetoothConfiguration
                Me.TestCases(0).Configuration.GetBluetoothConfiguration(retreivedBluetoothConfig)
                Dim invalidList As New List(Of MT8855.InvalidSettingInfo)
                newTestCase.Configuration.SetBluetoothConfiguration(retreivedBluetoothConfig, invalidList)

            End If

            Me.TestCases.Add(newTestCase)

            mTestPlanModified = True

            'Updates the Auto Test and bluetooth status user interface.
            UpdateUI()
        End Sub

        ''' <summary>
        ''' Event handler for the test plan duplicate test case requested from the main user interface.
        ''' </summary>
        ''' <param name="sender">object that sent the event.</param>
        ''' <param name="e">DuplicateTestCaseRequestedEventArgs containing the test case index to duplicate.</param>
        ''' <remarks></remarks>
        Private Sub TestPlanDuplicateTestCaseRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As TestPlanDuplicateTestCaseRequestedEventArgs)
            DuplicateTestCase(e.TestCaseIndex)

            mTestPlanModified = True

            'Updates the Auto Test and bluetooth status user interface.
            UpdateUI()
        End Sub

        ''' <summary>
        ''' Event handler for the test plan edit test case requested from the main user interface.
        ''' </summary>
        ''' <param name="sender">object that sent the event.</param>
        ''' <param name="e">TestPlanEditTestCaseRequestedEventArgs containing the test case index, operation and options to perform.</param>
        ''' <remarks></remarks>
        Private Sub TestPlanEditTestCaseRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As TestPlanEditTestCaseRequestedEventArgs)

            Dim invalidList As New List(Of MT8855.InvalidSettingInfo)
            Dim status As MT8855.StatusCode
            Dim newTestCase As New AutoTestCase

            Select Case e.EditOperation
                Case TestPlanEditTestCaseRequestedEventArgs.EditOperationType.Enable
                    Dim enabledFlag As Boolean
                    Dim testcaseName As String = TestCases(e.TestCaseIndex).Name
                    enabledFlag = TestCases(e.TestCaseIndex).Enabled
                    ' The case is rebuilt, not updated. Only its name and current Enabled value
                    ' are passed to the new instance, and the old object is removed from the list.
                    TestCases(e.TestCaseIndex) = New AutoTestCase(testcaseName, enabledFlag)
                    mTestPlanModified = True

                    'Updates the Auto Test and bluetooth status user interface.
                    UpdateUI()

                Case TestPlanEditTestCaseRequestedEventArgs.EditOperationType.ConfigurationSave

                    Convert.UiToAutoTestCaseConfiguration(e.TestCaseConfiguration, newTestCase, invalidList)

                    TestCases(e.TestCaseIndex) = newTestCase

                    mTestPlanModified = True

                    'Updates the Auto Test and bluetooth status user interface.
                    UpdateUI()

                Case TestPlanEditTestCaseRequestedEventArgs.EditOperationType.ConfigurationReset

                    Dim bluetoothConfig As New MT8855.BluetoothConfiguration
                    ' With a single test case, the Bluetooth settings come from the active
                    ' instrument. With more than one, they come from test case 0, so the reset
                    ' case matches the rest of the plan. With no test cases, bluetoothConfig keeps
                    ' its default values.
                    If Me.TestCases.Count = 1 Then
                        mTestSetContainer.ActiveTestSet.GetBluetoothConfiguration(bluetoothConfig)
                    ElseIf Me.TestCases.Count > 1 Then
                        'Sends the bluetooth configuration command to the MT8855.
                        Me.TestCases(0).Configuration.GetBluetoothConfiguration(bluetoothConfig)
                    End If

                    Dim instrumentConfig As New MT8855.InstrumentSettings

                    mTestSetContainer.ActiveTestSet.GetInstrumentConfiguration(instrumentConfig)
                    Dim measurementConfig As MT8855.MeasurementConfiguration = instrumentConfig.CurrentMeasurementConfig
                    ' The reset always turns off the FFT, frequency response and both THD+N sweep
                    ' measurements, whatever the instrument has enabled.
                    measurementConfig.fftMeasurementEnabled = False
                    measurementConfig.frequencyResponseMeasurementEnabled = False
                    measurementConfig.thdPlusNvsFrequencyMeasurementEnabled = False
                    measurementConfig.thdPlusNvsLevelMeasurementEnabled = False
                    ' The edited measurement configuration is assigned back into instrumentConfig
                    ' before it is applied.
                    instrumentConfig.CurrentMeasurementConfig = measurementConfig

                    TestCases(e.TestCaseIndex).Configuration.SetInstrumentConfiguration(instrumentConfig, invalidList)
                    ' The Bluetooth configuration is written after the instrument settings, so it
                    ' is the last one applied to this case.
                    TestCases(e.TestCaseIndex).Configuration.SetBluetoothConfiguration(bluetoothConfig, invalidList)


                    mTestPlanModified = True

                    'Updates the Auto Test and bluetooth status user interface.
                    UpdateUI()

                ' The copy goes from the selected test case to the active instrument. The plan
                ' itself is unchanged, so it is not marked modified. The active configuration
                ' display is refreshed instead of the test plan view.
                Case TestPlanEditTestCaseRequestedEventArgs.EditOperationType.ConfigurationCopyFromInstrument

                    Dim instrumentConfig As New MT8855.InstrumentSettings

                    Me.TestCases(e.TestCaseIndex).Configuration.GetInstrumentConfiguration(instrumentConfig)

                    mTestSetContainer.ActiveTestSet.SetInstrumentConfiguration(instrumentConfig, invalidList)

                    mBlueAudioStatus.RefreshUIActiveConfiguration(True)


                Case TestPlanEditTestCaseRequestedEventArgs.EditOperationType.ChangeName
                    TestCases(e.TestCaseIndex).Name = e.TestCaseNewName

                    mTestPlanModified = True

                    'Updates the Auto Test and bluetooth status user interface.
                    UpdateUI()
            End Select


        End Sub

        ''' <summary>
        ''' Event handler for the test plan edit test plan requested from the main user interface.
        ''' </summary>
        ''' <param name="sender">object that sent the event.</param>
        ''' <param name="e">TestPlanEditTestPlanRequestedEventArgs containing the test case index, operation and options to perform.</param>
        ''' <remarks></remarks>
        Private Sub TestPlanEditTestPlanRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As TestPlanEditTestPlanRequestedEventArgs)
            Select Case e.EditOperation
                Case TestPlanEditTestPlanRequestedEventArgs.EditOperationType.NewFile
                    ' EditFailed is set when the user keeps the modified plan and declines to
                    ' start a new one.
                    e.EditFailed = Not CreateNewTestPlan()

                Case TestPlanEditTestPlanRequestedEventArgs.EditOperationType.RenamePlan
                    Name = e.TestPlanNewName

                Case TestPlanEditTestPlanRequestedEventArgs.EditOperationType.UpdateDatabase
                    UpdateDatabase = e.OptionValue

                Case TestPlanEditTestPlanRequestedEventArgs.EditOperationType.CreateReport
                    GenerateReport = e.OptionValue
            End Select
            'Updates the Auto Test and bluetooth status user interface.
            UpdateUI()

        End Sub

        ''' <summary>
        ''' Event handler for the test case loop counter updated event from the auto test GUI.
        ''' </summary>
        ''' <param name="sender">Object passing this event</param>
        ''' <param name="testCaseIndex">Test case index</param>
        ''' <param name="loopCount">Loop count</param>
        ''' <remarks></remarks>
        Private Sub TestCaseLoopCounterUpdatedEventHandlingMethod(ByVal sender As Object, ByVal testCaseIndex As Integer, ByVal loopCount As Integer)
            TestCases(testCaseIndex).LoopCounter = loopCount

            'Updates the Auto Test and bluetooth status user interface.
            UpdateUI()
        End Sub

        ''' <summary>
        ''' Creates a new test plan
        ''' </summary>
        ''' <remarks></remarks>
        Private Function CreateNewTestPlan() As Boolean
            If mTestPlanModified Then
                ' A Yes answer cancels. The function then returns False, and the caller reports
                ' EditFailed.
                If mUserInterface.DisplayMessage("New Test Plan", _
                            "The test plan has been modified and not saved yet.  Do you wish to cancel creating a new Test Plan?", _
                             MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    Return False
                End If
            End If

            'Turn off report flags.
            mGenerateReport = False
            mUpdateDatabase = False

            ClearTestPlan()

            UpdateUI()
            Return True
        End Function

        ''' <summary>
        ''' Event handler for the test plan remove test case event from the main user interface.
        ''' </summary>
        ''' <param name="sender">object that sent the event.</param>
        ''' <param name="e">RemoveTestCaseRequestedEventArgs containing the test case index to remove.</param>
        ''' <remarks></remarks>
        Private Sub TestPlanRemoveTestCaseRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As TestPlanRemoveTestCaseRequestedEventArgs)
            ' Removing the last case leaves the plan empty. Add then falls back to default
            ' settings.
            Me.TestCases.RemoveAt(e.TestCaseIndex)

            mTestPlanModified = True

            'Updates the Auto Test and bluetooth status user interface.
            UpdateUI()
        End Sub

        Private Sub TestPlanComplete()

            ' The stage field is set directly, so no TestPlanEvent is raised for this transition.
            mStage = AutoTestPlanStage.Stopped

            ' Completion sends the same execution state as DisableUI in TestPlanEventHandler.
            mBlueAudioStatus.UpdateBlueAudioStatus(MT8855.TestSequenceExecutionState.Failed)

            If Me.GenerateReport Then

                ' A report is shown only when at least one test case result was gathered. A
                ' Nothing list and an empty list give the same cancel message.
                If Me.TestReport.testCaseResults IsNot Nothing Then

                    If Me.TestReport.testCaseResults.Count > 0 Then
                        UpdateMessageToUI("Generating Report...")
                        DisplayAutoTestReport(Me.TestReport)
                        ' The four tabs place "Displayed." on the same output line as "Generating
                        ' Report...".
                        UpdateMessageToUI(New String(vbTab, 4) & "Displayed.SAMELINE")
                    Else
                        UpdateMessageToUI("Generating Report cancelled, no results gathered.")
                    End If

                Else
                    UpdateMessageToUI("Generating Report cancelled, no results gathered.")

                End If

            End If

            'if user chooses to update the database.
            If Me.UpdateDatabase Then
                If Me.TestReport.testCaseResults IsNot Nothing Then
                    If Me.TestReport.testCaseResults.Count > 0 Then
                        UpdateMessageToUI("Storing Report...")
                        mDatabaseControl.storeTestResult(Me.TestReport)
                        ' The five tabs place "Stored." on the same output line as "Storing
                        ' Report...".
                        UpdateMessageToUI(New String(vbTab, 5) & "Stored.SAMELINE")
                    Else
                        UpdateMessageToUI("Storing Report cancelled, no results gathered.")
                    End If

                Else
                    UpdateMessageToUI("Storing Report cancelled, no results gathered.")

                End If

            End If

        End Sub

        ''' <summary>
        ''' Passes the configuration, status and stage to the user interface.
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub UpdateUI()
            mUserInterface.UpdateTestPlanConfiguration(GetUITestPlanConfig())
        End Sub

        ''' <summary>
        '''  Passes the configuration, status and stage in UI format to the user interface.
        ''' </summary>
        ''' <remarks></remarks>
        Private Function GetUITestPlanConfig() As UserInterfaceBase.TestPlanConfiguration
            Dim uiConfig As New UserInterfaceBase.TestPlanConfiguration
            Convert.AutoTestToUiTestPlanConfiguration(Me, _
                                                   UpdateDatabase, _
                                                   GenerateReport, _
                                                   uiConfig)
            Return uiConfig
        End Function

        Private Function ReadXmlTestPlanFile(ByVal filepath As String, ByRef invalidList As List(Of MT8855.InvalidSettingInfo)) As MT8855.StatusCode
            ' A missing file returns FileIOError. An I/O failure reported by the loader returns
            ' FileLoadError instead.
            If Not System.IO.File.Exists(filepath) Then
                Return MT8855.StatusCode.FileIOError
            End If
            Dim objectToFile As New ObjectToXMLFile(Of MainAutoTest)
            Dim fileLoadedStatus As LoadedStatus
            Try
                'Read the file.
                fileLoadedStatus = objectToFile.LoadXMLFile(filepath)
            Catch ex As Exception
                Return MT8855.StatusCode.UnknownError
            End Try

            ' Only a major version difference and a file I/O error stop the load. Any other
            ' status, such as a minor version difference, continues loading.
            If (fileLoadedStatus = LoadedStatus.BlueAudioMajorVersionDifference) Then
                Return MT8855.StatusCode.WrongMajorVersion
            ElseIf (fileLoadedStatus = LoadedStatus.FileIOError) Then
                Return MT8855.StatusCode.FileLoadError
            End If

            ' The loaded values are copied into this instance instead of replacing it, so the
            ' event handlers and references held by the user interface stay valid. The test case
            ' objects themselves are moved over from the loaded plan.
            Dim mainTestObj As MainAutoTest = objectToFile.GetObject

            Me.Name = mainTestObj.Name
            Me.UpdateDatabase = mainTestObj.UpdateDatabase
            Me.GenerateReport = mainTestObj.GenerateReport

            ' The current test cases are cleared only after a successful load, so a missing file,
            ' a read exception or a major version difference leaves the current plan untouched.
            Me.TestCases.Clear()

            For i As Integer = 0 To mainTestObj.TestCases.Count - 1
                Me.TestCases.Add(mainTestObj.TestCases(i))
            Next

            Return MT8855.StatusCode.NoError

        End Function

        Private Function WriteXmlTestPlanFile(ByVal filePath As String) As MT8855.StatusCode
            Dim objectToFile As New ObjectToXMLFile(Of MainAutoTest)(Me)
            ' Always returns NoError. Any exception from SaveXMLFile reaches the caller instead,
            ' and then the plan stays marked as modified.
            objectToFile.SaveXMLFile(filePath)
            Return MT8855.StatusCode.NoError
        End Function

        Private Sub UpdateUIMessageEventHandler(ByVal text As String)
            'a new messages has been requested
            UpdateMessageToUI(text)
        End Sub

        ''' <summary>
        ''' "CLR" clears the output box and must match exactly. Any text ending in "SAMELINE" is
        ''' appended to the current line with the marker removed. Example: a tab run followed by
        ''' "Displayed.SAMELINE" appears after "Generating Report..." on the same line. All other
        ''' text starts on a new line.
        ''' </summary>
        Private Sub UpdateMessageToUI(ByVal text As String)
            If text = "CLR" Then
                'a request to clear the text box.
                mUserInterface.ClearAutoTestOutput()
            Else
                Dim newText As String
                If text.EndsWith("SAMELINE") Then
                    ' Replace removes every occurrence of the marker, not only the trailing one.
                    newText = text.Replace("SAMELINE", "")
                Else
                    newText = vbCrLf & text
                End If
                'submit the message to the GUI.
                mUserInterface.UpdateAutoTestOutput(newText)
            End If
        End Sub

        ''' <summary>
        ''' TestPlanEventHandler. Handle the stage change from the test plan.
        ''' stage change the BlueAudio operations.
        ''' </summary>
        ''' <param name="sender">Test plan object</param>
        ''' <param name="e">Test plan stage</param>
        ''' <remarks></remarks>
        Private Sub TestPlanEventHandler(ByVal sender As AutoTestPlan, ByVal e As AutoTestPlanStage)
            ' Start and EnableUI map to Started. Failed, Stopped and ExitTestPlan map to Stopped.
            ' DisableUI maps to Failed.
            Select Case e
                Case AutoTestPlanStage.Start
                    mBlueAudioStatus.UpdateBlueAudioStatus(MT8855.TestSequenceExecutionState.Started)

                Case AutoTestPlanStage.Failed
                    mBlueAudioStatus.UpdateBlueAudioStatus(MT8855.TestSequenceExecutionState.Stopped)

                Case AutoTestPlanStage.Stopped
                    mBlueAudioStatus.UpdateBlueAudioStatus(MT8855.TestSequenceExecutionState.Stopped)

                Case AutoTestPlanStage.TestPlanComplete
                    TestPlanComplete()

                Case AutoTestPlanStage.ExitTestPlan
                    mBlueAudioStatus.UpdateBlueAudioStatus(MT8855.TestSequenceExecutionState.Stopped)

                Case AutoTestPlanStage.EnableUI
                    mBlueAudioStatus.UpdateBlueAudioStatus(MT8855.TestSequenceExecutionState.Started)

                Case AutoTestPlanStage.DisableUI
                    mBlueAudioStatus.UpdateBlueAudioStatus(MT8855.TestSequenceExecutionState.Failed)

            End Select
        End Sub

        ''' <summary>
        ''' Event handler for the measurements started event from an MT8855.
        ''' </summary>
        ''' <param name="testset">MT8855 that is sending this event</param>
        ''' <remarks></remarks>
        Public Sub MeasurementsStartedEventHandlingMethod(ByVal testset As MT8855)
            ' Update the measurements status
            mBlueAudioStatus.UpdateBlueAudioStatus()

        End Sub


        ''' <summary>
        ''' Event handler for the bluetooth connection update event from an MT8855.
        ''' </summary>
        ''' <param name="testset">MT8855 that is sending this event</param>
        ''' <param name="e">BluetoothConnectionUpdateEventArgs for this event.  Contains the bluetooth connection state.</param>
        ''' <remarks></remarks>
        Public Sub BluetoothConnectionUpdateEventHandlingMethod(ByVal testset As MT8855, ByVal e As BluetoothConnectionUpdateEventArgs)
            mUserInterface.UpdateBluetoothConnectionState(e.ConnectionState)

            ' Update the measurements status
            mBlueAudioStatus.UpdateBlueAudioStatus()

        End Sub

        ''' <summary>
        ''' Saves the test plan and results to a file
        ''' </summary>
        ''' <param name="filePath">save file path.</param>
        ''' <remarks></remarks>
        Public Function SaveTestPlanToFile(ByVal filePath As String) As MT8855.StatusCode
            Dim status As MT8855.StatusCode = WriteXmlTestPlanFile(filePath)
            If status = MT8855.StatusCode.NoError Then
                ' The modified flag is cleared only after a successful write.
                mTestPlanModified = False
            End If
            Return status
        End Function

        Public Function CheckTestPlanVersion(ByVal filePath As String) As MT8855.StatusCode
            If Not System.IO.File.Exists(filePath) Then
                Return MT8855.StatusCode.FileIOError
            End If

            Dim objectToFile As New ObjectToXMLFile(Of MainAutoTest)
            Dim fileLoadedStatus As LoadedStatus
            Try
                'Read the file.
                fileLoadedStatus = objectToFile.CheckXMLFileVersion(filePath)
            Catch ex As Exception
                Return MT8855.StatusCode.UnknownError
            End Try

            ' Unlike ReadXmlTestPlanFile, this check reports a minor version difference as a
            ' separate status, so the caller can warn before loading.
            Select Case fileLoadedStatus
                Case LoadedStatus.BlueAudioMajorVersionDifference
                    Return MT8855.StatusCode.WrongMajorVersion
                Case LoadedStatus.FileIOError
                    Return MT8855.StatusCode.FileLoadError
                Case LoadedStatus.BlueAudioMinorVersionDifference
                    Return MT8855.StatusCode.WrongMinorVersion
                Case LoadedStatus.NoError
                    Return MT8855.StatusCode.NoError
            End Select

        End Function

        ''' <summary>
        ''' Loads the test plan from a file
        ''' </summary>
        ''' <param name="filePath">load file path.</param>
        ''' <remarks></remarks>
        Public Function LoadTestPlanFromFile(ByVal filePath As String, ByRef invalidList As List(Of MT8855.InvalidSettingInfo)) As MT8855.StatusCode

            Dim status As MT8855.StatusCode = ReadXmlTestPlanFile(filePath, invalidList)

            If status <> MT8855.StatusCode.NoError Then
                Return status
            End If

            ' The plan must be marked unmodified after loading, because ReadXmlTestPlanFile sets
            ' UpdateDatabase and GenerateReport through their setters, and those setters set
            ' mTestPlanModified to True.
            mTestPlanModified = False

            'Updates the Auto Test and bluetooth status user interface.
            UpdateUI()

            Return status

        End Function

        Public Sub WriteXmlAutoTestResultsFile(ByVal filePath As String, ByVal report As AutoTestPlanReport, ByVal xslFilePath As String, ByRef created As Boolean)

            ' created is cleared first so the caller sees False on any exit that does not reach
            ' the end of the Try block.
            created = False

            Dim writer As System.Xml.XmlTextWriter = Nothing
            Try
                writer = New System.Xml.XmlTextWriter(filePath, Nothing)
                writer.WriteStartDocument()

                ' Passing Nothing for xslFilePath writes the report without a stylesheet
                ' reference.
                If Not IsNothing(xslFilePath) Then
                    ' The stylesheet instruction must come after the XML declaration and before
                    ' the root element written by the serializer, so that a viewer applies the XSL
                    ' file to the report.
                    writer.WriteRaw("<?xml-stylesheet type=""text/xsl"" href=""file:///" & xslFilePath & """?>")

                End If

                Dim serializer As New XmlSerializer(GetType(AutoTestPlanReport))

                serializer.Serialize(writer, report)

                writer.WriteEndDocument()
                writer.Close()
                created = True

            Catch ex As IO.IOException
                MessageBox.Show(ex.Message, "Creating Report", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Catch ex As Exception
                Throw
            Finally
                If writer IsNot Nothing Then
                    writer.Close()
                End If
            End Try

        End Sub

#End Region '  Methods  

    End Class
End Namespace
