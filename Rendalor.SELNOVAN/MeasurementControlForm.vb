' Drives a measurement control panel: system mode selection, Bluetooth connection controls, the
' test set and measurement configuration dialogs, run and stop buttons, and a test plan tree for
' script mode. User actions become events that carry the relevant configuration and, in script
' mode, the index of the test case picked in the tree; the form does not act on them itself. State
' comes back in through the public Update methods. Each one stores the new value, forwards it to
' whichever configuration dialog is open (tracked in the dialog fields), and refreshes the
' controls that depend on it. Several handlers rely on that round trip: after a system mode change
' or a run button press, controls stay disabled until the new state is pushed back.
Imports Rendalor.SELNOVAN.MT8855x
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio

Public Class MeasurementControlForm


    'Member constants
    Private Const BluetoothConnectionButtonBreakConnectionText As String = "Disconnect"
    Private Const BluetoothConnectionButtonCreateConnectionText As String = "Create Connection"
    Private Const BluetoothConnectionButtonPerformInquiryText As String = "Perform Inquiry"
    ''' <summary>
    ''' Captions of the nodes that UpdateTestPlanTreeView builds under each test case. The
    ''' Measurements caption gains a "(xN)" suffix when the loop counter is above one.
    ''' </summary>
    Private Const mTestCaseBluetoothNodeText As String = "Bluetooth"
    Private Const mTestCaseBluetoothProfileNodeText As String = "Profile"
    Private Const mTestCaseBluetoothConfigurationNodeText As String = "Connection"
    Private Const mTestCaseTestSetConfigurationNodeText As String = "MT8855A"
    Private Const mTestCaseMeasurementConfigurationNodeText As String = "Measurements"
    ''' <summary>
    ''' Captions of the two plan-level nodes that follow the last test case node under the root.
    ''' </summary>
    Private Const mTestPlanDatabaseNodeText As String = "Add Results to Database"
    Private Const mTestPlanGenerateReportNodeText As String = "Show Report on Completion"

    ''' <summary>
    ''' Item positions in SystemModeComboBox. The combo items must stay in this order, because
    ''' UpdateSystemModeComboBoxState (flags to index) and SystemModeComboBox_SelectedIndexChanged
    ''' (index to flags) both translate through these values.
    ''' </summary>
    Private Const mSystemModeBluetoothMeasurements As Integer = 0
    Private Const mSystemModePassThrough As Integer = 1
    Private Const mSystemModeAnalogueMeasurements As Integer = 2

    'Member variables

    Private mMeasurementMode As UserInterfaceBase.MeasurementMode

    ''' <summary>
    ''' Holds the last configuration pushed in or copied back from the dialog. Its
    ''' bluetoothConnectionEnabled and passThroughEnabled flags drive most enable and visibility
    ''' decisions in the form.
    ''' </summary>
    Private mBluetoothConfiguration As UserInterfaceBase.BluetoothConfiguration
    ''' <summary>
    ''' Set only while the dialog is shown modally and reset to Nothing afterwards. This lets the
    ''' public Update methods forward new state to an open dialog and skip the forwarding otherwise.
    ''' </summary>
    Private mBluetoothConfigurationForm As BluetoothConfigurationForm
    ''' <summary>
    ''' Filled by UpdateBluetoothConnectionHistory and handed to every BluetoothConfigurationForm
    ''' this form creates.
    ''' </summary>
    Private mBluetoothConnectionHistory As List(Of UserInterfaceBase.DutBluetoothInfo)

    Private mBluetoothProfileConfiguration As UserInterfaceBase.BluetoothProfileConfiguration
    ''' <summary>
    ''' Same open-dialog tracking as the Bluetooth configuration dialog field;
    ''' UpdateBluetoothProfileConfiguration checks it.
    ''' </summary>
    Private mBluetoothProfileConfigurationForm As BluetoothProfileConfigurationForm

    Private mMeasurementConfiguration As UserInterfaceBase.MeasurementConfiguration
    ''' <summary>
    ''' Open-dialog tracking that UpdateApplicableMeasurements and UpdateMeasurementConfiguration
    ''' check before forwarding.
    ''' </summary>
    Private mMeasurementConfigurationForm As MeasurementConfigurationForm

    Private mTestSetConfiguration As UserInterfaceBase.TestSetConfiguration
    ''' <summary>
    ''' Open-dialog tracking that UpdateTestSetConfiguration checks before forwarding.
    ''' </summary>
    Private mTestSetConfigurationForm As TestSetConfigurationForm

    ''' <summary>
    ''' The tree handlers index testCases with a node's position. UpdateTestPlanConfiguration
    ''' rebuilds the tree from this value, which keeps tree positions and list positions in step.
    ''' </summary>
    Private mTestPlanConfiguration As UserInterfaceBase.TestPlanConfiguration

    Private mBluetoothPairingState As TestSet.MT8855.BluetoothPairingState
    ''' <summary>
    ''' Connected and Connecting are treated alike throughout. Both lock the configuration buttons,
    ''' turn the connection button into a disconnect button and disable the system mode selector.
    ''' </summary>
    Private mBluetoothConnectionState As TestSet.MT8855.BluetoothConnectionState
    Private mDutBluetoothInfo As UserInterfaceBase.DutBluetoothInfo
    ''' <summary>
    ''' Replaced only when the tree does not hold exactly one top-level node.
    ''' TestPlanRenameToolStripMenuItem_Click edits it through this reference.
    ''' </summary>
    Private mTestPlanTreeViewMainNode As TreeNode

    Private mApplicableMeasurements As TestSet.MT8855.ApplicableMeasurements

    ''' <summary>
    ''' The connection button can be enabled only while this is True; it is set through
    ''' UpdateTestSetAttachment.
    ''' </summary>
    Private mTestSetIsAttached As Boolean
    ''' <summary>
    ''' Continuous running in pass-through is offered only once this is True; it is set through
    ''' UpdatePassThroughCalibrationState.
    ''' </summary>
    Private mPassThroughIsCalibrated As Boolean

    'Events
    Public Event TestCaseLoopCounterUpdated(ByVal sender As Object, ByVal testCaseIndex As Integer, ByVal loopCount As Integer)
    ''' <summary>
    ''' Every event is raised through a matching On method with this form as sender. Listeners run
    ''' synchronously during the raise, so handlers here can read back fields such as
    ''' ModeChangeRefused or ValidationFailed straight after raising.
    ''' </summary>
    Public Event AutomatedCalibrationStartRequested(ByVal sender As Object, ByVal e As CalibrationEventArgs)
    Public Event AutomatedCalibrationStopRequested(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event BluetoothConfigurationUpdated(ByVal sender As Object, ByVal e As BluetoothConfigurationUpdatedEventArgs)
    Public Event BluetoothConnectionEnableUpdated(ByVal sender As Object, ByVal e As BluetoothConnectionEnableUpdatedEventArgs)
    Public Event SystemModeUpdated(ByVal sender As Object, ByVal e As SystemModeUpdatedEventArgs)
    Public Event BluetoothConnectionRequested(ByVal sender As Object, ByVal e As BluetoothConnectionRequestedEventArgs)
    Public Event BluetoothConnectionHistoryRequested(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event BluetoothDisconnectionRequested(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event BluetoothInquiryRequested(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event BluetoothProfileConfigurationUpdated(ByVal sender As Object, ByVal e As BluetoothProfileConfigurationUpdatedEventArgs)
    Public Event CalibrationDataRequested(ByVal sender As Object, ByVal e As CalibrationEventArgs)
    Public Event CalibrationDataUpdated(ByVal sender As Object, ByVal e As CalibrationEventArgs)
    Public Event MeasurementConfigurationUpdated(ByVal sender As Object, ByVal e As MeasurementConfigurationUpdatedEventArgs)
    Public Event MeasurementModeChangeRequested(ByVal sender As Object, ByVal e As MeasurementModeChangeRequestedEventArgs)
    Public Event TestPlanAddTestCaseRequested(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event TestPlanDuplicateTestCaseRequested(ByVal sender As Object, ByVal e As TestPlanDuplicateTestCaseRequestedEventArgs)
    Public Event TestPlanEditTestCaseRequested(ByVal sender As Object, ByVal e As TestPlanEditTestCaseRequestedEventArgs)
    Public Event TestPlanEditTestPlanRequested(ByVal sender As Object, ByVal e As TestPlanEditTestPlanRequestedEventArgs)
    Public Event TestPlanRemoveTestCaseRequested(ByVal sender As Object, ByVal e As TestPlanRemoveTestCaseRequestedEventArgs)
    Public Event SendAtCommandRequested(ByVal sender As Object, ByVal e As SendAtCommandRequestedEventArgs)
    Public Event TestSequenceExecutionStateChangeRequested(ByVal sender As Object, ByVal e As TestSequenceExecutionStateChangeRequestedEventArgs)
    Public Event PassThroughCalibrationRequested(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event TestSetConfigurationUpdated(ByVal sender As Object, ByVal e As TestSetConfigurationUpdatedEventArgs)
    Public Event DatabaseDisplayReport(ByVal sender As Object, ByVal e As DatabaseDisplayReportEventArgs)
    Public Event PesqCalibrationRunRequested(ByVal sender As Object, ByVal e As EventArgs)

    'Enumerations
    Private Enum TestPlanNodeType As Integer

        ''' <summary>
        ''' Node kinds are stored in each TreeNode.Tag by UpdateTestPlanTreeView and read back with
        ''' CInt by the tree handlers to decide check, draw and configure behaviour. Values start at
        ''' 1, so a node with no Tag reads as 0 and matches no case.
        ''' </summary>
        TestPlan = 1
        TestCase = 2
        BluetoothGroup = 3
        BluetoothProfile = 4
        BluetoothConnectionEnabled = 5
        BluetoothConfiguration = 6
        TestSetConfiguration = 7
        MeasurementConfiguration = 8
        UpdateDataBase = 9
        GenerateReport = 10

    End Enum

    'Constructor method
    Public Sub New(ByVal measurementMode As UserInterfaceBase.MeasurementMode)

        InitializeComponent()

        'Initialise variables
        mMeasurementMode = measurementMode

        ' The history starts empty, so BluetoothConfigurationButton_Click has a list to pass even
        ' before UpdateBluetoothConnectionHistory is first called.
        mBluetoothConnectionHistory = New List(Of UserInterfaceBase.DutBluetoothInfo)

        'Update the GUI appropriately
        UpdateMeasurementModeTabs(mMeasurementMode)

        ' UpdateTestSequenceExecutionState later re-titles RunContinuousButton as "Run" when
        ' pass-through is set.
        RunButtonToolTip.SetToolTip(RunOnceButton, "Run Once")
        RunButtonToolTip.SetToolTip(RunContinuousButton, "Run Continuous")
        RunButtonToolTip.SetToolTip(StopButton, "Stop")
        RunButtonToolTip.SetToolTip(PassThroughCalButton, "Calibrate Output Level")

        ' No configuration has been pushed in yet, so these calls lay out the controls from the
        ' default values of the configuration fields. The first UpdateBluetoothConfiguration call
        ' lays them out again.
        UpdateSystemModeComboBoxState()

        UpdateBluetoothConnectionGroupBoxState(mBluetoothConfiguration.bluetoothConnectionEnabled)

        ' Starting as not connected gives the button a connect or inquiry caption, and the DUT
        ' boxes show "-" placeholders.
        mBluetoothConnectionState = TestSet.MT8855.BluetoothConnectionState.NotConnected
        UpdateBluetoothConnectionButtonText(mBluetoothConnectionState)

        mDutBluetoothInfo.address = Nothing
        mDutBluetoothInfo.friendlyName = Nothing
        UpdateDutBluetoothInfoLabels(mDutBluetoothInfo)

        UpdateMeasurementsGroupBox()
        UpdateAutoTestTabState()

        ' When testCases is Nothing, the tree gets only the root plus the database and report
        ' nodes. The rebuild always leaves a root in place, so Nodes(0) exists for ExpandAll.
        UpdateTestPlanTreeView(mTestPlanConfiguration)
        TestPlanTreeView.Nodes(0).ExpandAll()

        ' The group box update above already read this field while it was still at its default
        ' False, so the connection button starts disabled.
        mTestSetIsAttached = False
        mPassThroughIsCalibrated = False

    End Sub

    'Public properties
    Public ReadOnly Property PassThroughEnabled() As Boolean
        Get
            ' Pass-through counts only when the Bluetooth connection is also enabled. For example,
            ' passThroughEnabled True with bluetoothConnectionEnabled False gives False here.
            Return (mBluetoothConfiguration.bluetoothConnectionEnabled And mBluetoothConfiguration.passThroughEnabled)
        End Get
    End Property

    'Event handling methods

    Private Sub AutomatedCalibrationStartRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As CalibrationEventArgs)

        ' Relays a request from the open test set dialog to this form's listeners, re-raised with
        ' this form as sender.
        OnAutomatedCalibrationStartRequested(e)

    End Sub

    Private Sub AutomatedCalibrationStopRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As EventArgs)

        ' Relays the stop request from the open test set dialog unchanged.
        OnAutomatedCalibrationStopRequested(e)

    End Sub

    Private Sub BluetoothConfigurationButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BluetoothConfigurationButton.Click

        ' The dialog is seeded with the current configuration, the connection history and the
        ' inquiry device limit. Edits made while it is open reach listeners through
        ' BluetoothConfigurationUpdatedEventHandlingMethod.
        mBluetoothConfigurationForm = New BluetoothConfigurationForm(mBluetoothConfiguration, _
                                                                     mBluetoothConnectionHistory, _
                                                                     TestSet.MT8855.InquiryMaxDiscoveredDevices)
        AddHandler mBluetoothConfigurationForm.BluetoothConfigurationUpdated, AddressOf BluetoothConfigurationUpdatedEventHandlingMethod
        mBluetoothConfigurationForm.ShowDialog()
        ' The dialog's configuration is copied back whatever result the dialog closed with. The
        ' profile dialog, by contrast, copies back only on OK.
        mBluetoothConfiguration = mBluetoothConfigurationForm.BluetoothConfiguration
        ' Clearing the field tells UpdateBluetoothConfiguration and
        ' UpdateBluetoothConnectionHistory that no dialog is open to forward to.
        mBluetoothConfigurationForm = Nothing

    End Sub

    Private Sub BluetoothConfigurationUpdatedEventHandlingMethod(ByVal sender As Object, _
                                                                 ByVal e As BluetoothConfigurationUpdatedEventArgs)

        ' Stamps the event with the test case it belongs to before re-raising it. In script mode
        ' the selected node is a Profile or Connection node under a Bluetooth group, so two Parent
        ' steps reach the test case. For example, Connection under the second test case gives
        ' Index 1. A mode outside these two cases raises nothing.
        Select Case mMeasurementMode

            Case UserInterfaceBase.MeasurementMode.Continuous

                e.TestCaseIndex = -1 'Irrelevant in continuous mode
                OnBluetoothConfigurationUpdated(e)

            Case UserInterfaceBase.MeasurementMode.Script

                e.TestCaseIndex = TestPlanTreeView.SelectedNode.Parent.Parent.Index
                OnBluetoothConfigurationUpdated(e)

        End Select

    End Sub

    Private Sub BluetoothProfileConfigurationButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BluetoothProfileConfigurationButton.Click

        ' The pass-through argument comes from PassThroughEnabled, so the dialog sees False
        ' whenever Bluetooth is disabled. The current connection state is passed along with it.
        mBluetoothProfileConfigurationForm = New BluetoothProfileConfigurationForm(True, _
                                                                                   mBluetoothProfileConfiguration, _
                                                                                   PassThroughEnabled, _
                                                                                   mBluetoothConnectionState)

        AddHandler mBluetoothProfileConfigurationForm.BluetoothProfileConfigurationUpdated, AddressOf BluetoothProfileConfigurationUpdatedEventHandlingMethod

        ' Only an OK result copies the profile back into this form.
        If mBluetoothProfileConfigurationForm.ShowDialog() = DialogResult.OK Then
            mBluetoothProfileConfiguration = mBluetoothProfileConfigurationForm.BluetoothProfileConfiguration
        End If
        mBluetoothProfileConfigurationForm = Nothing

    End Sub

    Private Sub BluetoothProfileConfigurationUpdatedEventHandlingMethod(ByVal sender As Object, _
                                                                        ByVal e As BluetoothProfileConfigurationUpdatedEventArgs)

        ' Uses the same index rule as the Bluetooth configuration handler, because the Profile
        ' node also sits two levels below its test case.
        Select Case mMeasurementMode

            Case UserInterfaceBase.MeasurementMode.Continuous

                e.TestCaseIndex = -1 'Irrelevant in continuous mode
                OnBluetoothProfileConfigurationUpdated(e)

            Case UserInterfaceBase.MeasurementMode.Script

                e.TestCaseIndex = TestPlanTreeView.SelectedNode.Parent.Parent.Index
                OnBluetoothProfileConfigurationUpdated(e)

        End Select

    End Sub

    ''' <summary>
    ''' Relays the test set dialog's calibration data request outward. Listeners may fill e during
    ''' the synchronous raise.
    ''' </summary>
    Private Sub CalibrationDataRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As CalibrationEventArgs)

        OnCalibrationDataRequested(e)

    End Sub

    ''' <summary>
    ''' Relays calibration data changed in the test set dialog outward, unchanged.
    ''' </summary>
    Private Sub CalibrationDataUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As CalibrationEventArgs)

        OnCalibrationDataUpdated(e)

    End Sub

    ''' <summary>
    ''' Opens the measurement dialog with the form-level state. Nothing is copied back on close, so
    ''' mMeasurementConfiguration changes only when UpdateMeasurementConfiguration is called with
    ''' validateOnly False.
    ''' </summary>
    Private Sub ConfigureMeasurementsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfigureMeasurementsButton.Click

        'Bring up the measurement configuration form for manipulation
        mMeasurementConfigurationForm = New MeasurementConfigurationForm(mMeasurementConfiguration, _
                                                                         mMeasurementMode, _
                                                                         mTestSetConfiguration, _
                                                                         mApplicableMeasurements, _
                                                                         mBluetoothConfiguration.bluetoothConnectionEnabled, _
                                                                         mBluetoothProfileConfiguration)
        AddHandler mMeasurementConfigurationForm.MeasurementConfigurationUpdated, AddressOf MeasurementConfigurationUpdatedEventHandlingMethod
        ' PESQ calibration requests from the dialog are re-raised through
        ' PesqCalibrationRunRequestedEventHandlingMethod.
        AddHandler mMeasurementConfigurationForm.PesqCalibrationRunRequested, AddressOf PesqCalibrationRunRequestedEventHandlingMethod
        mMeasurementConfigurationForm.ShowDialog()
        mMeasurementConfigurationForm = Nothing

    End Sub

    Private Sub ConfigureTestSetButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfigureTestSetButton.Click

        ' Unlike the measurement dialog, this dialog also has its calibration events wired,
        ' because its calibration requests and data changes are relayed out through this form.
        mTestSetConfigurationForm = New TestSetConfigurationForm(mTestSetConfiguration, _
                                                                 mBluetoothConfiguration.bluetoothConnectionEnabled, _
                                                                 mBluetoothConfiguration.passThroughEnabled, _
                                                                 mBluetoothProfileConfiguration)

        AddHandler mTestSetConfigurationForm.TestSetConfigurationUpdated, AddressOf TestSetConfigurationUpdatedEventHandlingMethod
        AddHandler mTestSetConfigurationForm.CalibrationDataRequested, AddressOf CalibrationDataRequestedEventHandlingMethod
        AddHandler mTestSetConfigurationForm.CalibrationDataUpdated, AddressOf CalibrationDataUpdatedEventHandlingMethod
        AddHandler mTestSetConfigurationForm.AutomatedCalibrationStartRequested, AddressOf AutomatedCalibrationStartRequestedEventHandlingMethod
        AddHandler mTestSetConfigurationForm.AutomatedCalibrationStopRequested, AddressOf AutomatedCalibrationStopRequestedEventHandlingMethod
        mTestSetConfigurationForm.ShowDialog()

        ' The dialog's final configuration is copied back on close. The output level readout is
        ' not refreshed here; it changes only through UpdateTestSetConfiguration.
        mTestSetConfiguration = mTestSetConfigurationForm.TestSetConfiguration
        mTestSetConfigurationForm = Nothing

    End Sub

    ''' <summary>
    ''' Listeners run synchronously during the raise, so the button is disabled only while they run
    ''' and is re-enabled whatever they did. The caption changes separately, through
    ''' UpdateBluetoothConnectionState.
    ''' </summary>
    Private Sub BluetoothConnectionButton_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles BluetoothConnectionButton.Click

        'Disable the button
        BluetoothConnectionButton.Enabled = False

        'Work out whether we are disconnecting, performing an inquiry operation or creating a connection.
        If (mBluetoothConnectionState = TestSet.MT8855.BluetoothConnectionState.Connected) OrElse
          (mBluetoothConnectionState = TestSet.MT8855.BluetoothConnectionState.Connecting) Then

            ' Connected and Connecting both lead to a disconnect request, so a connection still
            ' being set up can be abandoned from the same button.
            OnBluetoothDisconnectionRequested(EventArgs.Empty)

        Else

            ' When not connected, the DUT address source decides. An address sourced from the UI
            ' leads to a connection request; any other source leads to an inquiry request.
            If (mBluetoothConfiguration.dutAddressSource = TestSet.MT8855.BluetoothDutAddressSource.Ui) Then
                OnBluetoothConnectionRequested(BluetoothConnectionRequestedEventArgs.Empty)
            Else
                OnBluetoothInquiryRequested(EventArgs.Empty)
            End If

        End If

        'Enable button
        BluetoothConnectionButton.Enabled = True


    End Sub

    ''' <summary>
    ''' A diagram exists only for Bluetooth setups. In analogue mode a message points the user to
    ''' the test set configuration button instead.
    ''' </summary>
    Private Sub DisplayConfigurationDiagramButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisplayConfigurationDiagramButton.Click

        If mBluetoothConfiguration.bluetoothConnectionEnabled = True Then

            Dim displayConfigurationDiagramForm As TestSetConfigurationDiagramForm

            displayConfigurationDiagramForm = New TestSetConfigurationDiagramForm(True, _
                                                                                 mBluetoothProfileConfiguration, _
                                                                                 mTestSetConfiguration, _
                                                                                 mBluetoothConfiguration)
            displayConfigurationDiagramForm.ShowDialog()
            displayConfigurationDiagramForm = Nothing

        Else

            MessageBox.Show("Bluetooth measurements are currently disabled and no images are available for analogue measurements." & Chr(13) & Chr(10) & _
                            "Use the Configure MT8855A button to configure the analogue inputs and outputs as required", _
                            "Display Diagram", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If

    End Sub

    ''' <summary>
    ''' In script mode the Measurements node is a direct child of its test case, so one Parent step
    ''' gives the test case index. The FFT, frequency response and both THD+N measurements are
    ''' switched off before the event is re-raised. Continuous mode passes the configuration through
    ''' unchanged.
    ''' </summary>
    Private Sub MeasurementConfigurationUpdatedEventHandlingMethod(ByVal sender As Object, _
                                                                   ByVal e As MeasurementConfigurationUpdatedEventArgs)

        Select Case mMeasurementMode

            Case UserInterfaceBase.MeasurementMode.Continuous

                e.TestCaseIndex = -1 'Irrelevant in continuous mode
                OnMeasurementConfigurationUpdated(e)

            Case UserInterfaceBase.MeasurementMode.Script

                e.TestCaseIndex = TestPlanTreeView.SelectedNode.Parent.Index

                ' The configuration is read into a local, edited, and assigned back to e, so the
                ' re-raised event carries the edited version.
                Dim currentMeasurementConfig As UserInterfaceBase.MeasurementConfiguration = e.MeasurementConfiguration
                With currentMeasurementConfig
                    .fftMeasurementEnabled = False
                    .frequencyResponseMeasurementEnabled = False
                    .thdPlusNvsFrequencyMeasurementEnabled = False
                    .thdPlusNvsLevelMeasurementEnabled = False
                End With
                e.MeasurementConfiguration = currentMeasurementConfig
                OnMeasurementConfigurationUpdated(e)

        End Select


    End Sub

    ''' <summary>
    ''' The incoming arguments are not forwarded; listeners always receive EventArgs.Empty.
    ''' </summary>
    Private Sub PesqCalibrationRunRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As EventArgs)

        OnPesqCalibrationRunRequested(EventArgs.Empty)

    End Sub

    ''' <summary>
    ''' A close by the user only hides the form and cancels the close. The instance, its fields and
    ''' its tree survive to be shown again. Closes for any other reason go ahead.
    ''' </summary>
    Private Sub MeasurementControlForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing

        If (e.CloseReason = CloseReason.UserClosing) Then

            Me.Visible = False
            e.Cancel = True

        End If

    End Sub

    ''' <summary>
    ''' Private, unlike the other raisers; only LoopCounterToolStripMenuItem_Click calls it.
    ''' </summary>
    Private Sub OnLoopCounterUpdated(ByVal testCaseIndex As Integer, ByVal loopCount As Integer)

        RaiseEvent TestCaseLoopCounterUpdated(Me, testCaseIndex, loopCount)

    End Sub

    ''' <summary>
    ''' This and the raisers below only raise their event with this form as sender. Being Protected,
    ''' they can also be called from a derived form.
    ''' </summary>
    Protected Sub OnAutomatedCalibrationStartRequested(ByVal e As CalibrationEventArgs)

        RaiseEvent AutomatedCalibrationStartRequested(Me, e)

    End Sub

    Protected Sub OnAutomatedCalibrationStopRequested(ByVal e As EventArgs)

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

    Protected Sub OnBluetoothConnectionHistoryRequested(ByVal e As EventArgs)

        RaiseEvent BluetoothConnectionHistoryRequested(Me, e)

    End Sub

    Protected Sub OnBluetoothDisconnectionRequested(ByVal e As EventArgs)

        RaiseEvent BluetoothDisconnectionRequested(Me, e)

    End Sub

    Protected Sub OnBluetoothInquiryRequested(ByVal e As EventArgs)

        RaiseEvent BluetoothInquiryRequested(Me, e)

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

    Protected Sub OnMeasurementConfigurationUpdated(ByVal e As MeasurementConfigurationUpdatedEventArgs)

        RaiseEvent MeasurementConfigurationUpdated(Me, e)

    End Sub

    Protected Sub OnPesqCalibrationRunRequested(ByVal e As EventArgs)

        RaiseEvent PesqCalibrationRunRequested(Me, e)

    End Sub

    Protected Sub OnMeasurementModeChangeRequested(ByVal e As MeasurementModeChangeRequestedEventArgs)

        RaiseEvent MeasurementModeChangeRequested(Me, e)

    End Sub

    Protected Sub OnTestPlanAddTestCaseRequested(ByVal e As EventArgs)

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

    Protected Sub OnTestPlanRemoveTestCaseRequested(ByVal e As TestPlanRemoveTestCaseRequestedEventArgs)

        RaiseEvent TestPlanRemoveTestCaseRequested(Me, e)

    End Sub

    Protected Sub OnDatabaseDisplayReport(ByVal e As DatabaseDisplayReportEventArgs)

        RaiseEvent DatabaseDisplayReport(Me, e)

    End Sub

    Protected Sub OnSendAtCommandRequested(ByVal e As SendAtCommandRequestedEventArgs)

        RaiseEvent SendAtCommandRequested(Me, e)

    End Sub

    Protected Sub OnTestSequenceExecutionStateChangeRequested(ByVal e As TestSequenceExecutionStateChangeRequestedEventArgs)

        RaiseEvent TestSequenceExecutionStateChangeRequested(Me, e)

    End Sub

    ''' <summary>
    ''' Raised with Nothing as the event arguments, so listeners must not read e.
    ''' </summary>
    Protected Sub OnPassThroughCalibrationRequested()

        RaiseEvent PassThroughCalibrationRequested(Me, Nothing)

    End Sub

    Protected Sub OnTestSetConfigurationUpdated(ByVal e As TestSetConfigurationUpdatedEventArgs)

        RaiseEvent TestSetConfigurationUpdated(Me, e)

    End Sub

    ''' <summary>
    ''' Only the clicked button is disabled here. The full set of run, stop and group box states is
    ''' recomputed when UpdateTestSequenceExecutionState is called with the new state.
    ''' </summary>
    Private Sub RunOnceButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RunOnceButton.Click

        RunOnceButton.Enabled = False

        Dim eventArgs As New TestSequenceExecutionStateChangeRequestedEventArgs(TestSet.MT8855.TestSequenceExecutionState.SingleRun)

        OnTestSequenceExecutionStateChangeRequested(eventArgs)

    End Sub

    ''' <summary>
    ''' Same pattern as RunOnceButton_Click, requesting a continuous run.
    ''' </summary>
    Private Sub RunContinuousButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RunContinuousButton.Click

        RunContinuousButton.Enabled = False

        Dim eventArgs As New TestSequenceExecutionStateChangeRequestedEventArgs(TestSet.MT8855.TestSequenceExecutionState.ContinuousRun)

        OnTestSequenceExecutionStateChangeRequested(eventArgs)

    End Sub

    ''' <summary>
    ''' Disables Stop at once; UpdateTestSequenceExecutionState restores the buttons for the stopped
    ''' state.
    ''' </summary>
    Private Sub StopButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles StopButton.Click

        StopButton.Enabled = False

        Dim eventArgs As New TestSequenceExecutionStateChangeRequestedEventArgs(TestSet.MT8855.TestSequenceExecutionState.Stopped)

        OnTestSequenceExecutionStateChangeRequested(eventArgs)

    End Sub

    ''' <summary>
    ''' The wait cursor is set on the top-level control while listeners run the calibration
    ''' synchronously. The button stays disabled afterwards until UpdateTestSequenceExecutionState
    ''' enables it. The outcome arrives through UpdatePassThroughCalibrationState.
    ''' </summary>
    Private Sub PassThroughCalButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PassThroughCalButton.Click

        PassThroughCalButton.Enabled = False

        Me.TopLevelControl.Cursor = Cursors.WaitCursor
        OnPassThroughCalibrationRequested()
        Me.TopLevelControl.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Only the owner's plan changes. The tree follows when the new plan is passed to
    ''' UpdateTestPlanConfiguration.
    ''' </summary>
    Private Sub TestPlanAddTestCaseToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles TestPlanAddTestCaseToolStripMenuItem.Click

        OnTestPlanAddTestCaseRequested(EventArgs.Empty)

    End Sub

    ''' <summary>
    ''' Opens the dialog for the selected test case child node, seeded from that test case's stored
    ''' configuration. Profile and Connection nodes sit under the Bluetooth group, so they need two
    ''' Parent steps to reach the test case; the test set and Measurements nodes need one. Nothing
    ''' is copied back on close. Edits leave through the Updated events, which work out the same
    ''' index from the still-selected node. Nodes of other kinds open nothing.
    ''' </summary>
    Private Sub TestCaseConfigureToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestCaseConfigureToolStripMenuItem.Click

        ' Forces an immediate repaint of the tree before a modal dialog takes over.
        TestPlanTreeView.Refresh()

        If TestPlanTreeView.SelectedNode Is Nothing Then Exit Sub

        'Check Node Type
        Select Case CInt(TestPlanTreeView.SelectedNode.Tag)

            Case MeasurementControlForm.TestPlanNodeType.BluetoothProfile

                Dim currentTestCaseConfig As UserInterfaceBase.TestCaseConfiguration = mTestPlanConfiguration.testCases(TestPlanTreeView.SelectedNode.Parent.Parent.Index)
                mBluetoothProfileConfigurationForm = New BluetoothProfileConfigurationForm(True, _
                                                                                           currentTestCaseConfig.bluetoothProfileConfiguration, _
                                                                                           PassThroughEnabled, _
                                                                                           mBluetoothConnectionState)

                AddHandler mBluetoothProfileConfigurationForm.BluetoothProfileConfigurationUpdated, AddressOf BluetoothProfileConfigurationUpdatedEventHandlingMethod

                'Configure
                mBluetoothProfileConfigurationForm.ShowDialog()
                mBluetoothProfileConfigurationForm = Nothing

            Case MeasurementControlForm.TestPlanNodeType.BluetoothConfiguration

                Dim currentTestCaseConfig As UserInterfaceBase.TestCaseConfiguration = mTestPlanConfiguration.testCases(TestPlanTreeView.SelectedNode.Parent.Parent.Index)
                ' The third argument is 1 here, while the continuous-mode button passes the
                ' inquiry device limit.
                mBluetoothConfigurationForm = New BluetoothConfigurationForm(currentTestCaseConfig.bluetoothConfiguration, _
                                                                             mBluetoothConnectionHistory, _
                                                                             1)

                AddHandler mBluetoothConfigurationForm.BluetoothConfigurationUpdated, AddressOf BluetoothConfigurationUpdatedEventHandlingMethod

                'Configure
                mBluetoothConfigurationForm.ShowDialog()
                mBluetoothConfigurationForm = Nothing

            Case MeasurementControlForm.TestPlanNodeType.TestSetConfiguration

                Dim currentTestCaseConfig As UserInterfaceBase.TestCaseConfiguration = mTestPlanConfiguration.testCases(TestPlanTreeView.SelectedNode.Parent.Index)
                ' The Bluetooth and pass-through flags and the profile come from the test case,
                ' not from the form's current settings, so the dialog reflects that test case's
                ' setup.
                mTestSetConfigurationForm = New TestSetConfigurationForm(currentTestCaseConfig.testSetConfiguration, _
                                                                         currentTestCaseConfig.bluetoothConfiguration.bluetoothConnectionEnabled, _
                                                                         currentTestCaseConfig.bluetoothConfiguration.passThroughEnabled, _
                                                                         currentTestCaseConfig.bluetoothProfileConfiguration)

                AddHandler mTestSetConfigurationForm.TestSetConfigurationUpdated, AddressOf TestSetConfigurationUpdatedEventHandlingMethod
                AddHandler mTestSetConfigurationForm.CalibrationDataRequested, AddressOf CalibrationDataRequestedEventHandlingMethod
                AddHandler mTestSetConfigurationForm.CalibrationDataUpdated, AddressOf CalibrationDataUpdatedEventHandlingMethod
                AddHandler mTestSetConfigurationForm.AutomatedCalibrationStartRequested, AddressOf AutomatedCalibrationStartRequestedEventHandlingMethod
                AddHandler mTestSetConfigurationForm.AutomatedCalibrationStopRequested, AddressOf AutomatedCalibrationStopRequestedEventHandlingMethod

                'Configure
                mTestSetConfigurationForm.ShowDialog()
                mTestSetConfigurationForm = Nothing

            Case MeasurementControlForm.TestPlanNodeType.MeasurementConfiguration

                Dim currentTestCaseConfig As UserInterfaceBase.TestCaseConfiguration = mTestPlanConfiguration.testCases(TestPlanTreeView.SelectedNode.Parent.Index)

                ' The applicable measurements come from the test case as well, not from
                ' mApplicableMeasurements, which UpdateApplicableMeasurements maintains for the
                ' continuous dialog.
                mMeasurementConfigurationForm = New MeasurementConfigurationForm(currentTestCaseConfig.measurementConfiguration, _
                                                                                 mMeasurementMode, _
                                                                                 currentTestCaseConfig.testSetConfiguration, _
                                                                                 currentTestCaseConfig.applicableMeasurements, _
                                                                                 currentTestCaseConfig.bluetoothConfiguration.bluetoothConnectionEnabled, _
                                                                                 currentTestCaseConfig.bluetoothProfileConfiguration)

                AddHandler mMeasurementConfigurationForm.MeasurementConfigurationUpdated, AddressOf MeasurementConfigurationUpdatedEventHandlingMethod
                AddHandler mMeasurementConfigurationForm.PesqCalibrationRunRequested, AddressOf PesqCalibrationRunRequestedEventHandlingMethod

                'Configure
                mMeasurementConfigurationForm.ShowDialog()
                mMeasurementConfigurationForm = Nothing

        End Select

    End Sub

    ''' <summary>
    ''' Used with a test case node selected. That node's Index is both its position under the root
    ''' and its position in testCases, because UpdateTestPlanTreeView adds test case nodes first and
    ''' in list order.
    ''' </summary>
    Private Sub TestCaseCopyFromManualTestSettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestCaseCopyFromManualTestToolStripMenuItem.Click

        'Get selected test case config
        Dim currentTestCaseConfig As UserInterfaceBase.TestCaseConfiguration = mTestPlanConfiguration.testCases(TestPlanTreeView.SelectedNode.Index)

        'Raise event
        Dim eventArgs As New TestPlanEditTestCaseRequestedEventArgs(TestPlanEditTestCaseRequestedEventArgs.EditOperationType.CopyFromManualTestSettings, _
                                                                    TestPlanTreeView.SelectedNode.Index, _
                                                                    Nothing, _
                                                                    currentTestCaseConfig)
        OnTestPlanEditTestCaseRequested(eventArgs)
        eventArgs = Nothing

    End Sub

    ''' <summary>
    ''' After requesting the copy, the form switches itself to continuous mode.
    ''' UpdateMeasurementMode stores the mode before moving the tab, so the tab change handler
    ''' requests the mode already held.
    ''' </summary>
    Private Sub TestCaseCopyToManualTestToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestCaseCopyToManualTestToolStripMenuItem.Click

        'Get selected test case config
        Dim currentTestCaseConfig As UserInterfaceBase.TestCaseConfiguration = mTestPlanConfiguration.testCases(TestPlanTreeView.SelectedNode.Index)

        'Raise event
        Dim eventArgs As New TestPlanEditTestCaseRequestedEventArgs(TestPlanEditTestCaseRequestedEventArgs.EditOperationType.CopyToManualTestSettings, _
                                                                    TestPlanTreeView.SelectedNode.Index, _
                                                                    Nothing, _
                                                                    currentTestCaseConfig)
        OnTestPlanEditTestCaseRequested(eventArgs)
        eventArgs = Nothing

        UpdateMeasurementMode(UserInterfaceBase.MeasurementMode.Continuous)

    End Sub

    ''' <summary>
    ''' The tree is not changed here. When a shorter plan comes back through
    ''' UpdateTestPlanConfiguration, the trimming in UpdateTestPlanTreeView drops the surplus node.
    ''' </summary>
    Private Sub TestCaseDeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestCaseDeleteToolStripMenuItem.Click

        'Remove the current node and the test case info it holds
        Dim eventArgs As New TestPlanRemoveTestCaseRequestedEventArgs(TestPlanTreeView.SelectedNode.Index)
        OnTestPlanRemoveTestCaseRequested(eventArgs)

    End Sub

    ''' <summary>
    ''' Like removal, duplication only sends the request; the new node appears when the enlarged
    ''' plan is pushed back.
    ''' </summary>
    Private Sub TestCaseDuplicateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestCaseDuplicateToolStripMenuItem.Click

        'Duplicate current node and the test case info it holds
        Dim eventArgs As New TestPlanDuplicateTestCaseRequestedEventArgs(TestPlanTreeView.SelectedNode.Index)
        OnTestPlanDuplicateTestCaseRequested(eventArgs)

    End Sub

    ''' <summary>
    ''' Label editing is switched on just for this edit. TestPlanTreeView_AfterLabelEdit switches it
    ''' off again, so clicking a node cannot start an edit on its own.
    ''' </summary>
    Private Sub TestCaseRenameToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestCaseRenameToolStripMenuItem.Click

        'We should rename the script node
        TestPlanTreeView.LabelEdit = True
        TestPlanTreeView.SelectedNode.BeginEdit()

    End Sub

    ''' <summary>
    ''' Sends Nothing for both the name and the configuration; only the operation type and the test
    ''' case index matter for a reset.
    ''' </summary>
    Private Sub TestCaseSetToDefaultsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestCaseSetToDefaultsToolStripMenuItem.Click

        'Reset test case
        Dim eventArgs As New TestPlanEditTestCaseRequestedEventArgs(TestPlanEditTestCaseRequestedEventArgs.EditOperationType.UseDefaultSettings, _
                                                                    TestPlanTreeView.SelectedNode.Index, _
                                                                    Nothing, _
                                                                    Nothing)
        OnTestPlanEditTestCaseRequested(eventArgs)
        eventArgs = Nothing

    End Sub

    ''' <summary>
    ''' Renames the root through the stored reference rather than through the current selection.
    ''' </summary>
    Private Sub TestPlanRenameToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestPlanRenameToolStripMenuItem.Click

        'Edit node text within TreeView
        If Not IsNothing(mTestPlanTreeViewMainNode) Then
            TestPlanTreeView.LabelEdit = True
            mTestPlanTreeViewMainNode.BeginEdit()
        End If

    End Sub

    ''' <summary>
    ''' Only mouse checks are acted on. UpdateTestPlanTreeView sets Checked in code on every
    ''' rebuild, and those changes arrive with a non-mouse action, so a rebuild never sends edit
    ''' events back out.
    ''' </summary>
    Private Sub TestPlanTreeView_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TestPlanTreeView.AfterCheck

        If (e.Action = TreeViewAction.ByMouse) Then

            Select Case CInt(e.Node.Tag)

                Case MeasurementControlForm.TestPlanNodeType.BluetoothGroup

                    ' A Bluetooth group node sits directly under its test case, so the parent
                    ' index is the test case index.
                    Dim testCaseConfig As UserInterfaceBase.TestCaseConfiguration = mTestPlanConfiguration.testCases(e.Node.Parent.Index)
                    ' The new check state goes into the test case's Bluetooth configuration. That
                    ' configuration is sent with the test case index taken from the group's parent
                    ' node.
                    testCaseConfig.bluetoothConfiguration.bluetoothConnectionEnabled = e.Node.Checked

                    'Notify that test case bluetooth config has been updated
                    Dim eventArgs As New BluetoothConfigurationUpdatedEventArgs(testCaseConfig.bluetoothConfiguration)
                    eventArgs.TestCaseIndex = e.Node.Parent.Index
                    OnBluetoothConfigurationUpdated(eventArgs)
                    'Clean Up
                    testCaseConfig = Nothing
                    eventArgs = Nothing

                Case MeasurementControlForm.TestPlanNodeType.TestCase

                    ' A test case node's own Index is its position in testCases. The enabled flag
                    ' follows the check box, and the whole test case is sent as custom settings.
                    Dim testCaseConfig As UserInterfaceBase.TestCaseConfiguration = mTestPlanConfiguration.testCases(e.Node.Index)
                    testCaseConfig.enabled = e.Node.Checked

                    'Generate event that will trigger UI update once command is sent to test set
                    Dim eventArgs As New TestPlanEditTestCaseRequestedEventArgs(TestPlanEditTestCaseRequestedEventArgs.EditOperationType.SetToCustomSettings, _
                                                                                e.Node.Index, _
                                                                                Nothing, _
                                                                                testCaseConfig)

                    OnTestPlanEditTestCaseRequested(eventArgs)
                    eventArgs = Nothing
                    testCaseConfig = Nothing

                ' Plan-level options are sent with Nothing as the name and the new check state as
                ' the flag.
                Case MeasurementControlForm.TestPlanNodeType.GenerateReport

                    'Update test plan report generation config
                    Dim eventArgs As New TestPlanEditTestPlanRequestedEventArgs(TestPlanEditTestPlanRequestedEventArgs.EditOperationType.SetGenerateReportOption, Nothing, e.Node.Checked)
                    OnTestPlanEditTestPlanRequested(eventArgs)
                    eventArgs = Nothing

                Case MeasurementControlForm.TestPlanNodeType.UpdateDataBase

                    'Update test plan database config
                    Dim eventArgs As New TestPlanEditTestPlanRequestedEventArgs(TestPlanEditTestPlanRequestedEventArgs.EditOperationType.SetUpdateDatabaseOption, Nothing, e.Node.Checked)
                    OnTestPlanEditTestPlanRequested(eventArgs)
                    eventArgs = Nothing

                Case Else

                    'do nothing

            End Select


        End If

    End Sub

    ''' <summary>
    ''' e.Label is Nothing when the edit is cancelled or the text is left unchanged. In Visual
    ''' Basic, Nothing = "" is True, so those cases, like an emptied label, fall back to the node's
    ''' current text.
    ''' </summary>
    Private Sub TestPlanTreeView_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles TestPlanTreeView.AfterLabelEdit

        'Stop label edit mode from test plan treeview
        TestPlanTreeView.LabelEdit = False
        e.Node.EndEdit(False)

        'If no new label is available use the original label
        Dim newLabel As String = e.Label
        If newLabel = "" Then
            newLabel = e.Node.Text
        End If

        'update test plan or test case name only
        Select Case CInt(TestPlanTreeView.SelectedNode.Tag)

            ' Only the root and test case nodes lead to a rename request; edits ending on other
            ' kinds raise nothing.
            Case MeasurementControlForm.TestPlanNodeType.TestPlan

                'Generate event to update test plan name
                Dim eventArgs As New TestPlanEditTestPlanRequestedEventArgs(TestPlanEditTestPlanRequestedEventArgs.EditOperationType.RenameTestPlan, _
                                                                            newLabel, _
                                                                            False)
                OnTestPlanEditTestPlanRequested(eventArgs)
                eventArgs = Nothing

            Case MeasurementControlForm.TestPlanNodeType.TestCase

                'Generate event to update test case name
                Dim eventArgs As New TestPlanEditTestCaseRequestedEventArgs(TestPlanEditTestCaseRequestedEventArgs.EditOperationType.RenameTestCase, _
                                                                            e.Node.Index, _
                                                                            newLabel, _
                                                                            Nothing)

                OnTestPlanEditTestCaseRequested(eventArgs)
                eventArgs = Nothing

        End Select


    End Sub

    ''' <summary>
    ''' Cancels mouse checks on the root, Profile, test set and Measurements nodes, whose check
    ''' state UpdateTestPlanTreeView fixes at True. Test case, Bluetooth group, database and report
    ''' nodes may be toggled, and kinds not listed here are left alone.
    ''' </summary>
    Private Sub TestPlanTreeView_BeforeCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TestPlanTreeView.BeforeCheck

        If (e.Action = TreeViewAction.ByMouse) Then

            Select Case CInt(e.Node.Tag)

                Case MeasurementControlForm.TestPlanNodeType.GenerateReport
                    'Allow change

                Case MeasurementControlForm.TestPlanNodeType.UpdateDataBase

                    'Allow change

                Case MeasurementControlForm.TestPlanNodeType.TestPlan

                    e.Cancel = True

                Case MeasurementControlForm.TestPlanNodeType.BluetoothProfile

                    e.Cancel = True

                Case MeasurementControlForm.TestPlanNodeType.TestSetConfiguration

                    e.Cancel = True

                Case MeasurementControlForm.TestPlanNodeType.MeasurementConfiguration

                    e.Cancel = True

            End Select

        End If


    End Sub

    ''' <summary>
    ''' A double-click acts like the configure menu item. The MouseDown handler has already selected
    ''' the node under the pointer, and nodes without a dialog open nothing.
    ''' </summary>
    Private Sub TestPlanTreeView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TestPlanTreeView.DoubleClick

        'Register double click as a button press for configuration
        TestCaseConfigureToolStripMenuItem_Click(sender, e)

    End Sub

    ''' <summary>
    ''' The four kinds whose check state users may change are drawn by the TreeView itself. Every
    ''' other node, the root included, is drawn here: background, dotted connector lines, then text.
    ''' DrawDefault False stops the control from drawing anything further for these nodes.
    ''' </summary>
    Private Sub TestPlanTreeView_DrawNode(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawTreeNodeEventArgs) Handles TestPlanTreeView.DrawNode

        Select Case CInt(e.Node.Tag)

            Case MeasurementControlForm.TestPlanNodeType.TestCase
                e.DrawDefault = True
            Case MeasurementControlForm.TestPlanNodeType.BluetoothGroup
                e.DrawDefault = True
            Case MeasurementControlForm.TestPlanNodeType.UpdateDataBase
                e.DrawDefault = True
            Case MeasurementControlForm.TestPlanNodeType.GenerateReport
                e.DrawDefault = True
            Case Else

                'Name foreColor and backColor differently because color names such as Window
                'are really the color of a user selectable UI item (Window is the background
                'color of a window).  Therefore don't confuse developers with names such as
                'foreColor and backColor because these color values could actually be the same
                'color value as defined by the user UI preferences.

                Dim nodeOverlayForeColor As Color = Nothing
                Dim nodeOverlayBackColor As Color = Nothing

                ' Focus outranks hot-tracking; otherwise the node's own BackColor and ForeColor
                ' are used.
                If ((e.State And TreeNodeStates.Focused) <> 0) Then
                    nodeOverlayBackColor = SystemColors.Highlight
                    nodeOverlayForeColor = SystemColors.HighlightText
                ElseIf ((e.State And TreeNodeStates.Hot) <> 0) Then
                    nodeOverlayBackColor = SystemColors.HotTrack
                    nodeOverlayForeColor = SystemColors.HighlightText
                Else
                    nodeOverlayBackColor = e.Node.BackColor
                    nodeOverlayForeColor = e.Node.ForeColor
                End If

                ' A copy of the node bounds; every line offset below is measured from its left
                ' edge.
                Dim newBounds As Rectangle = New Rectangle(e.Node.Bounds.X, e.Node.Bounds.Y, e.Node.Bounds.Width, e.Node.Bounds.Height)

                Dim bgBrush As SolidBrush = New SolidBrush(nodeOverlayBackColor)
                e.Graphics.FillRectangle(bgBrush, newBounds)
                bgBrush.Dispose()

                'draw the connecting lines
                If (CInt(e.Node.Tag) <> MeasurementControlForm.TestPlanNodeType.TestPlan) Then

                    ' The root gets no connector lines. The fixed offsets of 26, 46 and 66 pixels
                    ' assume the tree's indent stays as laid out; changing the indent moves the
                    ' branches these lines must meet.
                    Dim linePen As Pen = New Pen(SystemColors.ControlDark)

                    ' The vertical middle of the row, where the horizontal branch runs. For
                    ' example, height 16 gives 8, and height 17 gives 8.5, which CInt rounds to
                    ' the even 8.
                    Dim horizontalCenter As Integer = CInt(newBounds.Height / 2)
                    linePen.DashStyle = Drawing2D.DashStyle.Dot

                    'draw the vertical line
                    ' If the node is measurement configuration, the vertical line will be drawn from the Test Case node to the middle of the MeasurementConfiguration Node
                    If CInt(e.Node.Tag) = MeasurementControlForm.TestPlanNodeType.MeasurementConfiguration Then

                        ' Measurements is the last child of a test case, so its own column stops
                        ' at mid-row and forms an elbow with the horizontal branch.
                        e.Graphics.DrawLine(linePen, newBounds.X - 26, newBounds.Y, newBounds.X - 26, newBounds.Y + horizontalCenter)
                        'Else If the node is bluetooth profile the vertical line will be drawn from the measurement node to the end of the bluetooth group node which is equal to the length of the bluetooth group + each bluetooth child node

                    ElseIf CInt(e.Node.Tag) = MeasurementControlForm.TestPlanNodeType.BluetoothProfile Then

                        ' Profile rows carry both the outer and inner columns through their full
                        ' height, because the Connection row follows under the same group.
                        e.Graphics.DrawLine(linePen, newBounds.X - 66, newBounds.Y, newBounds.X - 66, newBounds.Y + newBounds.Height)
                        e.Graphics.DrawLine(linePen, newBounds.X - 26, newBounds.Y, newBounds.X - 26, newBounds.Y + newBounds.Height)

                    ElseIf CInt(e.Node.Tag) = MeasurementControlForm.TestPlanNodeType.BluetoothConfiguration Then

                        ' Connection is the last child of its group, so its inner column stops at
                        ' mid-row. The outer column keeps running toward the test set and
                        ' Measurements rows below.
                        e.Graphics.DrawLine(linePen, newBounds.X - 66, newBounds.Y, newBounds.X - 66, newBounds.Y + newBounds.Height)
                        e.Graphics.DrawLine(linePen, newBounds.X - 26, newBounds.Y, newBounds.X - 26, newBounds.Y + horizontalCenter)

                    Else ' otherwise draw the vertical line over the full height of the node
                        e.Graphics.DrawLine(linePen, newBounds.X - 26, newBounds.Y, newBounds.X - 26, newBounds.Y + newBounds.Height)
                    End If
                    ' draws the horizontal line from the middle of the node to the text
                    e.Graphics.DrawLine(linePen, newBounds.X - 26, newBounds.Y + horizontalCenter, newBounds.X, newBounds.Y + horizontalCenter)

                    'draw the vertical line between the test plan and test case
                    e.Graphics.DrawLine(linePen, newBounds.X - 46, newBounds.Y, newBounds.X - 46, newBounds.Y + newBounds.Height)
                    linePen.Dispose()

                End If

                ' The text is drawn inside the node bounds with the same colour pair used for the
                ' filled background.
                TextRenderer.DrawText(e.Graphics, _
                                      e.Node.Text, _
                                      TestPlanTreeView.Font, _
                                      newBounds, _
                                      nodeOverlayForeColor, _
                                      nodeOverlayBackColor)

                e.DrawDefault = False

        End Select

    End Sub

    ''' <summary>
    ''' Selecting the node under the pointer on any button press makes right-click menus and
    ''' double-clicks act on the clicked node, not the previous selection. A press on empty space
    ''' sets SelectedNode to Nothing.
    ''' </summary>
    Private Sub TestPlanTreeView_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TestPlanTreeView.MouseDown

        TestPlanTreeView.SelectedNode = TestPlanTreeView.GetNodeAt(e.X, e.Y)

        If Not TestPlanTreeView.SelectedNode Is Nothing Then

            ' The loop counter menu item is shown only for Measurements nodes, which lets
            ' LoopCounterToolStripMenuItem_Click take the test case index from the selected node's
            ' parent.
            If CInt(TestPlanTreeView.SelectedNode.Tag) = MeasurementControlForm.TestPlanNodeType.MeasurementConfiguration Then
                LoopCounterToolStripMenuItem.Visible = True
            Else
                LoopCounterToolStripMenuItem.Visible = False
            End If

        End If

    End Sub

    ''' <summary>
    ''' The mode is decided by comparing tab captions, so the script tab's Text must differ from the
    ''' other tab's. Listeners may refuse the change during the raise. The tab is then put back to
    ''' the stored mode, which re-enters this handler with a request for the mode already held.
    ''' </summary>
    Private Sub TestModeTabControl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MeasurementModeTabControl.SelectedIndexChanged

        Dim eventArgs As MeasurementModeChangeRequestedEventArgs

        If ScriptMeasurementModeTabPage.Text = MeasurementModeTabControl.SelectedTab.Text Then
            eventArgs = New MeasurementModeChangeRequestedEventArgs(UserInterfaceBase.MeasurementMode.Script)
        Else
            eventArgs = New MeasurementModeChangeRequestedEventArgs(UserInterfaceBase.MeasurementMode.Continuous)
        End If

        OnMeasurementModeChangeRequested(eventArgs)
        If eventArgs.ModeChangeRefused Then

            'Switch GUI to allowed mode
            UpdateMeasurementModeTabs(mMeasurementMode)

        Else

            'Validate acceptance of change
            mMeasurementMode = eventArgs.MeasurementMode

        End If

    End Sub

    ''' <summary>
    ''' The test set node is a direct child of its test case, so one Parent step gives the index.
    ''' </summary>
    Private Sub TestSetConfigurationUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As TestSetConfigurationUpdatedEventArgs)

        Select Case mMeasurementMode

            Case UserInterfaceBase.MeasurementMode.Continuous

                e.TestCaseIndex = -1 'Irrelevant in continuous mode
                OnTestSetConfigurationUpdated(e)

            Case UserInterfaceBase.MeasurementMode.Script

                e.TestCaseIndex = TestPlanTreeView.SelectedNode.Parent.Index
                OnTestSetConfigurationUpdated(e)

        End Select

    End Sub

    ''' <summary>
    ''' Maps the two flags onto the combo: Bluetooth with pass-through gives the pass-through item,
    ''' Bluetooth alone gives Bluetooth measurements, and no Bluetooth gives analogue. A changed
    ''' SelectedIndex fires SystemModeComboBox_SelectedIndexChanged, which raises nothing when its
    ''' derived flags match the stored ones. Pass-through set with Bluetooth off still differs, and
    ''' does raise.
    ''' </summary>
    Private Sub UpdateSystemModeComboBoxState()

        If mBluetoothConfiguration.bluetoothConnectionEnabled Then
            If mBluetoothConfiguration.passThroughEnabled Then
                SystemModeComboBox.SelectedIndex = mSystemModePassThrough
            Else
                SystemModeComboBox.SelectedIndex = mSystemModeBluetoothMeasurements
            End If
        Else
            SystemModeComboBox.SelectedIndex = mSystemModeAnalogueMeasurements
        End If

        If (mBluetoothConnectionState = TestSet.MT8855.BluetoothConnectionState.Connected) OrElse
            (mBluetoothConnectionState = TestSet.MT8855.BluetoothConnectionState.Connecting) Then
            SystemModeComboBox.Enabled = False
        Else
            SystemModeComboBox.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' With pass-through and Bluetooth both on, the test plan tree and report button are hidden and
    ''' the not-supported label is shown in their place.
    ''' </summary>
    Private Sub UpdateAutoTestTabState()

        If mBluetoothConfiguration.passThroughEnabled AndAlso mBluetoothConfiguration.bluetoothConnectionEnabled Then
            TestPlanTreeView.Visible = False
            ShowReportButton.Visible = False
            AutoTestNotSupportedLabel.Visible = True
        Else
            TestPlanTreeView.Visible = True
            ShowReportButton.Visible = True
            AutoTestNotSupportedLabel.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' The Bluetooth-only controls follow the flag. The connection button also needs an attached
    ''' test set, so Bluetooth on with no test set attached leaves it disabled.
    ''' </summary>
    Private Sub UpdateBluetoothConnectionGroupBoxState(ByVal bluetoothConnectionEnabled As Boolean)

        BluetoothProfileConfigurationButton.Enabled = bluetoothConnectionEnabled
        BluetoothConfigurationButton.Enabled = bluetoothConnectionEnabled
        DutAddressIdentifierLabel.Enabled = bluetoothConnectionEnabled
        DutAddressTextBox.Enabled = bluetoothConnectionEnabled
        DutFriendlyNameIdentifierLabel.Enabled = bluetoothConnectionEnabled
        DutFriendlyNameTextBox.Enabled = bluetoothConnectionEnabled

        'Connection button is only available while the test set is attached
        If mTestSetIsAttached = False Then
            BluetoothConnectionButton.Enabled = False
        Else
            BluetoothConnectionButton.Enabled = bluetoothConnectionEnabled
        End If

    End Sub

    ''' <summary>
    ''' Uses the same tests as BluetoothConnectionButton_Click, so the caption names the request a
    ''' click will raise.
    ''' </summary>
    Private Sub UpdateBluetoothConnectionButtonText(ByVal bluetoothConnectionState As TestSet.MT8855.BluetoothConnectionState)

        If (bluetoothConnectionState = TestSet.MT8855.BluetoothConnectionState.Connected) OrElse _
           (bluetoothConnectionState = TestSet.MT8855.BluetoothConnectionState.Connecting) Then
            BluetoothConnectionButton.Text = BluetoothConnectionButtonBreakConnectionText
        Else
            If mBluetoothConfiguration.dutAddressSource = TestSet.MT8855.BluetoothDutAddressSource.Ui Then
                BluetoothConnectionButton.Text = BluetoothConnectionButtonCreateConnectionText
            Else
                BluetoothConnectionButton.Text = BluetoothConnectionButtonPerformInquiryText
            End If
        End If

    End Sub

    ''' <summary>
    ''' Nothing shows the "-" placeholder. An empty string is not Nothing, so it shows as an empty
    ''' box.
    ''' </summary>
    Private Sub UpdateDutBluetoothInfoLabels(ByVal dutBluetoothInfo As UserInterfaceBase.DutBluetoothInfo)

        If Not IsNothing(dutBluetoothInfo.address) Then
            DutAddressTextBox.Text = dutBluetoothInfo.address
        Else
            DutAddressTextBox.Text = "-"
        End If

        If Not IsNothing(dutBluetoothInfo.friendlyName) Then
            DutFriendlyNameTextBox.Text = dutBluetoothInfo.friendlyName
        Else
            DutFriendlyNameTextBox.Text = "-"
        End If

    End Sub

    ''' <summary>
    ''' Builds the summary as: prefix, profile abbreviation, a space, then a role. The role is the
    ''' test set's role for A2DP, its analyser or generator function for SCO/eSCO, and the gateway
    ''' or device role for HFP and HSP. For example, A2DP with the test set as Sink gives the prefix
    ''' followed by "A2DP Sink". An enum value with no case adds nothing and leaves a trailing
    ''' space.
    ''' </summary>
    Private Sub UpdateBluetoothProfileSummaryLabel(ByVal bluetoothProfileConfiguration As UserInterfaceBase.BluetoothProfileConfiguration, _
                                                   ByVal bluetoothConnectionEnabled As Boolean)

        Dim profileSummary As String = "MT8855A Role: "

        If bluetoothConnectionEnabled Then

            Select Case bluetoothProfileConfiguration.profileType
                Case TestSet.MT8855.BluetoothProfileType.Advanced_Audio_Distribution_Profile
                    profileSummary &= "A2DP"
                Case TestSet.MT8855.BluetoothProfileType.Hands_Free_Profile
                    profileSummary &= "HFP"
                Case TestSet.MT8855.BluetoothProfileType.Headset_Profile
                    profileSummary &= "HSP"
                Case TestSet.MT8855.BluetoothProfileType.SCO_eSCO_Connection
                    profileSummary &= "SCO/eSCO Only"
            End Select

            profileSummary &= " "

            If bluetoothProfileConfiguration.profileType = TestSet.MT8855.BluetoothProfileType.Advanced_Audio_Distribution_Profile Then

                'A2DP profile - report role as seen by TestSet
                Select Case bluetoothProfileConfiguration.a2dpTestSetRole
                    Case TestSet.MT8855.A2dpTestSetRole.Sink
                        profileSummary &= "Sink"
                    Case TestSet.MT8855.A2dpTestSetRole.Source
                        profileSummary &= "Source"
                End Select

            ElseIf bluetoothProfileConfiguration.profileType = TestSet.MT8855.BluetoothProfileType.SCO_eSCO_Connection Then

                'SCO/eSCO connection - report role as seen by TestSet
                Select Case bluetoothProfileConfiguration.testSetFunction
                    Case TestSet.MT8855.TestSetFunction.Analyzer
                        profileSummary &= "Analyzer"
                    Case TestSet.MT8855.TestSetFunction.Generator
                        profileSummary &= "Generator"
                End Select

            Else

                'HFP or HSP profile - report role as seen by DUT
                Select Case bluetoothProfileConfiguration.hsHfTestSetRole
                    Case TestSet.MT8855.HsHfTestSetRole.AudioGateway
                        profileSummary &= "Audio Gateway"
                    Case TestSet.MT8855.HsHfTestSetRole.Device
                        profileSummary &= "Device"
                End Select

            End If

        Else

            ' With Bluetooth off, the summary ends in "-" and the label is disabled below.
            profileSummary &= "-"

        End If

        'Update label
        BluetoothProfileSummaryLabel.Text = profileSummary
        BluetoothProfileSummaryLabel.Enabled = bluetoothConnectionEnabled
        ' Repaints at once rather than waiting for the next paint message.
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Pass-through leaves nothing to configure in the measurements box. The configure button is
    ''' disabled and the reference frequency and output level readouts are hidden.
    ''' </summary>
    Private Sub UpdateMeasurementsGroupBox()

        ConfigureMeasurementsButton.Enabled = (Not PassThroughEnabled)

        ReferenceFrequencyLabel.Visible = (Not PassThroughEnabled)
        ReferenceFrequencyValueLabel.Visible = (Not PassThroughEnabled)

        OutputLevelLabel.Visible = (Not PassThroughEnabled)
        OutputLevelValueLabel.Visible = (Not PassThroughEnabled)

    End Sub

    ''' <summary>
    ''' Changing SelectedTab raises MeasurementModeTabControl.SelectedIndexChanged, which sends a
    ''' mode change request, so callers store the mode before calling this. Selecting the tab that
    ''' is already selected raises nothing.
    ''' </summary>
    Private Sub UpdateMeasurementModeTabs(ByVal measurementMode As UserInterfaceBase.MeasurementMode)

        'Note tab selection will trigger event from tab control, so update ensuing variable and clean up latter aspects of method
        'once that operation is complete.
        Select Case measurementMode

            Case UserInterfaceBase.MeasurementMode.Continuous

                MeasurementModeTabControl.SelectedTab = ContinuousMeasurementModeTabPage

            Case UserInterfaceBase.MeasurementMode.Script

                MeasurementModeTabControl.SelectedTab = ScriptMeasurementModeTabPage

        End Select
    End Sub

    ''' <summary>
    ''' Rebuilds the tree in place. Each position reuses the node already there or gets a new one,
    ''' and surplus nodes are removed at the end, so surviving nodes keep their expansion state.
    ''' Under the root come one node per test case in list order, then the database and report
    ''' nodes. Each test case holds the Bluetooth group (with Profile and Connection under it), the
    ''' test set node and Measurements.
    ''' </summary>
    Private Sub UpdateTestPlanTreeView(ByVal testPlanConfiguration As UserInterfaceBase.TestPlanConfiguration)

        'Set node indexes
        Dim testPlanNodeCount As Integer = 0
        Dim testCaseMainNodeCount As Integer = 0
        Dim testCaseChildNodeCount As Integer = 0
        Dim testPlanNode As TreeNode
        Dim testCaseMainNode As TreeNode
        Dim testCaseChildNode As TreeNode

        'Set the test plan treeView for owner drawing
        TestPlanTreeView.DrawMode = TreeViewDrawMode.OwnerDrawAll
        'ensure plus/minus signs are there
        TestPlanTreeView.ShowPlusMinus = True

        'Clear the treeView
        If TestPlanTreeView.Nodes.Count = 1 Then
            ' Exactly one top-level node is reused as the root. Any other count, including zero,
            ' clears the view and adds a fresh root.
            mTestPlanTreeViewMainNode = TestPlanTreeView.Nodes(0)
        Else
            TestPlanTreeView.Nodes.Clear()
            mTestPlanTreeViewMainNode = New TreeNode
            TestPlanTreeView.Nodes.Add(mTestPlanTreeViewMainNode)
        End If

        'Add in the test plan node
        mTestPlanTreeViewMainNode.Checked = True
        mTestPlanTreeViewMainNode.ContextMenuStrip = TestPlanTreeViewTestPlanNodeContextMenuStrip
        mTestPlanTreeViewMainNode.Tag = MeasurementControlForm.TestPlanNodeType.TestPlan
        mTestPlanTreeViewMainNode.Text = testPlanConfiguration.name

        'Cycle through the test cases, updating the TreeView appropriately
        If (Not testPlanConfiguration.testCases Is Nothing) Then

            For Each testCase As UserInterfaceBase.TestCaseConfiguration In testPlanConfiguration.testCases

                ' testPlanNodeCount is the 1-based position of the current child under the root.
                ' When Count is at least that position, a node already sits there and is reused.
                testPlanNodeCount += 1

                If mTestPlanTreeViewMainNode.Nodes.Count >= testPlanNodeCount Then
                    testPlanNode = mTestPlanTreeViewMainNode.Nodes(testPlanNodeCount - 1)
                Else
                    testPlanNode = New TreeNode
                    mTestPlanTreeViewMainNode.Nodes.Add(testPlanNode)
                End If

                'Add relevant content - test case script level
                testPlanNode.Text = testCase.name
                ' Setting Checked here fires AfterCheck with a non-mouse action, which that
                ' handler ignores.
                testPlanNode.Checked = testCase.enabled
                testPlanNode.ContextMenuStrip = TestPlanTreeViewTestCaseNodeContextMenuStrip
                testPlanNode.Tag = MeasurementControlForm.TestPlanNodeType.TestCase

                'Test main node indent level
                testCaseMainNodeCount = 1

                ' Position 1 under a test case always holds the Bluetooth group, and its check box
                ' mirrors bluetoothConnectionEnabled.
                If testPlanNode.Nodes.Count >= testCaseMainNodeCount Then
                    testCaseMainNode = testPlanNode.Nodes(testCaseMainNodeCount - 1)
                Else
                    testCaseMainNode = New TreeNode
                    testPlanNode.Nodes.Add(testCaseMainNode)
                End If

                'Add relevant content
                testCaseMainNode.Checked = testCase.bluetoothConfiguration.bluetoothConnectionEnabled
                testCaseMainNode.Text = mTestCaseBluetoothNodeText
                testCaseMainNode.Tag = MeasurementControlForm.TestPlanNodeType.BluetoothGroup

                'Test group item content
                testCaseChildNodeCount = 1
                ' Positions 1 and 2 under the group hold Profile and then Connection, both with
                ' their check boxes forced to True.
                If testCaseMainNode.Nodes.Count >= testCaseChildNodeCount Then
                    testCaseChildNode = testCaseMainNode.Nodes(testCaseChildNodeCount - 1)
                Else
                    testCaseChildNode = New TreeNode
                    testCaseMainNode.Nodes.Add(testCaseChildNode)
                End If

                'Add relevant content
                testCaseChildNode.Checked = True
                testCaseChildNode.Text = mTestCaseBluetoothProfileNodeText
                testCaseChildNode.ContextMenuStrip = TestPlanTreeViewTestCaseChildNodeContextMenuStrip
                testCaseChildNode.Tag = MeasurementControlForm.TestPlanNodeType.BluetoothProfile

                testCaseChildNodeCount += 1
                If testCaseMainNode.Nodes.Count >= testCaseChildNodeCount Then
                    testCaseChildNode = testCaseMainNode.Nodes(testCaseChildNodeCount - 1)
                Else
                    testCaseChildNode = New TreeNode
                    testCaseMainNode.Nodes.Add(testCaseChildNode)
                End If

                'Add relevant content
                testCaseChildNode.Checked = True
                testCaseChildNode.Text = mTestCaseBluetoothConfigurationNodeText

                testCaseChildNode.ContextMenuStrip = TestPlanTreeViewTestCaseChildNodeContextMenuStrip
                testCaseChildNode.Tag = MeasurementControlForm.TestPlanNodeType.BluetoothConfiguration

                'Test case child node indent level
                testCaseMainNodeCount += 1
                ' Position 2 under the test case holds the test set node.
                If testPlanNode.Nodes.Count >= testCaseMainNodeCount Then
                    testCaseMainNode = testPlanNode.Nodes(testCaseMainNodeCount - 1)
                Else
                    testCaseMainNode = New TreeNode
                    testPlanNode.Nodes.Add(testCaseMainNode)
                End If

                'Add relevant content
                testCaseMainNode.Checked = True
                testCaseMainNode.Text = mTestCaseTestSetConfigurationNodeText
                testCaseMainNode.ContextMenuStrip = TestPlanTreeViewTestCaseChildNodeContextMenuStrip
                testCaseMainNode.Tag = MeasurementControlForm.TestPlanNodeType.TestSetConfiguration

                'Test case child node indent level
                testCaseMainNodeCount += 1

                ' Position 3 under the test case holds Measurements, the last of the three fixed
                ' children.
                If testPlanNode.Nodes.Count >= testCaseMainNodeCount Then
                    testCaseMainNode = testPlanNode.Nodes(testCaseMainNodeCount - 1)
                Else
                    testCaseMainNode = New TreeNode
                    testPlanNode.Nodes.Add(testCaseMainNode)
                End If

                'Add relevant content
                testCaseMainNode.Checked = True
                'If loop counter > 1 then display str
                If testCase.LoopCounter > 1 Then
                    ' For example, LoopCounter 5 shows "Measurements (x5)"; a value of 1 or less
                    ' shows the plain caption.
                    testCaseMainNode.Text = String.Format("{0} (x{1})", mTestCaseMeasurementConfigurationNodeText, testCase.LoopCounter)
                Else
                    testCaseMainNode.Text = mTestCaseMeasurementConfigurationNodeText
                End If


                testCaseMainNode.ContextMenuStrip = TestPlanTreeViewTestCaseChildNodeContextMenuStrip
                testCaseMainNode.Tag = MeasurementControlForm.TestPlanNodeType.MeasurementConfiguration

                ' Removes children past the three fixed ones, working from the end so indices stay
                ' valid. For example, a reused node with five children loses index 4 and then
                ' index 3.
                For index As Integer = (testPlanNode.Nodes.Count - 1) To testCaseMainNodeCount Step -1
                    testPlanNode.Nodes.RemoveAt(index)
                Next
            Next

        End If

        'Add relevant content - test case go to database level
        testPlanNodeCount += 1
        ' The database node follows the last test case, so with no test cases it takes position 1.
        ' Its children are cleared because a reused node may previously have been a test case with
        ' subnodes.
        If mTestPlanTreeViewMainNode.Nodes.Count >= testPlanNodeCount Then
            testPlanNode = mTestPlanTreeViewMainNode.Nodes(testPlanNodeCount - 1)
        Else
            testPlanNode = New TreeNode
            mTestPlanTreeViewMainNode.Nodes.Add(testPlanNode)
        End If

        'Add relevant content
        testPlanNode.Nodes.Clear()
        testPlanNode.Text = mTestPlanDatabaseNodeText
        testPlanNode.Checked = testPlanConfiguration.updateDatabase
        testPlanNode.Tag = MeasurementControlForm.TestPlanNodeType.UpdateDataBase

        'ToolTipText
        testPlanNode.ToolTipText = ""
        ' The tooltip and context menu are reset in case the reused node was a test case carrying
        ' the test case menu.
        testPlanNode.ContextMenuStrip = Nothing

        'add relevant Content - generate report
        testPlanNodeCount += 1

        If mTestPlanTreeViewMainNode.Nodes.Count >= testPlanNodeCount Then
            testPlanNode = mTestPlanTreeViewMainNode.Nodes(testPlanNodeCount - 1)
        Else
            testPlanNode = New TreeNode
            mTestPlanTreeViewMainNode.Nodes.Add(testPlanNode)
        End If

        testPlanNode.Nodes.Clear()
        testPlanNode.Text = mTestPlanGenerateReportNodeText
        testPlanNode.Checked = testPlanConfiguration.generateReport
        testPlanNode.Tag = MeasurementControlForm.TestPlanNodeType.GenerateReport

        'Tooltip Text
        testPlanNode.ToolTipText = ""
        testPlanNode.ContextMenuStrip = Nothing

        ' Drops root children past the report node. For example, when a plan shrinks from 3 test
        ' cases to 2, positions 0 and 1 stay test cases, 2 becomes the database node with its
        ' children cleared, 3 becomes the report node, and index 4 is removed.
        For index As Integer = (mTestPlanTreeViewMainNode.Nodes.Count - 1) To testPlanNodeCount Step -1
            mTestPlanTreeViewMainNode.Nodes.RemoveAt(index)
        Next

        TestPlanTreeView.ExpandAll()

    End Sub

    ''' <summary>
    ''' The reference frequency and its units text are joined with a space. For example, a frequency
    ''' of 1000 yields "1000 " followed by the units text from ConversionFunctions.
    ''' </summary>
    Private Sub UpdateReferenceFrequencyLabel(ByVal measurementConfiguration As UserInterfaceBase.MeasurementConfiguration)

        Dim labelText As String = "Reference Frequency: "
        Dim valueText As String

        valueText = measurementConfiguration.numericMeasurementConfiguration.referenceFrequency
        valueText &= " "
        valueText &= ConversionFunctions.ConvertFrequencyUnitsToText(measurementConfiguration.numericMeasurementConfiguration.referenceFrequencyUnits)

        ReferenceFrequencyLabel.Text = labelText
        ReferenceFrequencyValueLabel.Text = valueText

    End Sub

    ''' <summary>
    ''' Chooses between a digital peak readout in dBFS and an analogue level in volts. The choice
    ''' depends on whether the active profile role needs a Bluetooth digital output: an A2DP Source,
    ''' a Generator function, or an audio gateway measuring the microphone model or the total system
    ''' selects the digital readout.
    ''' </summary>
    Private Sub UpdateOutputLevelLabel(ByVal bluetoothConfiguration As UserInterfaceBase.BluetoothConfiguration, _
                                       ByVal bluetoothProfileConfiguration As UserInterfaceBase.BluetoothProfileConfiguration, _
                                       ByVal testSetConfiguration As UserInterfaceBase.TestSetConfiguration)

        'Work out if the current test set is set to provide a dbfs level or an analogue level
        Dim bluetoothDigitalOutputRequired As Boolean
        ' The flag starts False, so profile or role values with no case below fall through to the
        ' analogue readout.
        Dim labelText As String = ""
        Dim valueText As String = ""

        If bluetoothConfiguration.bluetoothConnectionEnabled = True Then

            Select Case mBluetoothProfileConfiguration.profileType

                Case TestSet.MT8855.BluetoothProfileType.Advanced_Audio_Distribution_Profile

                    'A2DP profile
                    Select Case bluetoothProfileConfiguration.a2dpTestSetRole

                        Case TestSet.MT8855.A2dpTestSetRole.Sink
                            bluetoothDigitalOutputRequired = False

                        Case TestSet.MT8855.A2dpTestSetRole.Source
                            bluetoothDigitalOutputRequired = True

                    End Select

                Case TestSet.MT8855.BluetoothProfileType.Hands_Free_Profile, _
                     TestSet.MT8855.BluetoothProfileType.Headset_Profile

                    'HFP or HSP profile
                    Select Case mBluetoothProfileConfiguration.hsHfTestSetRole

                        Case TestSet.MT8855.HsHfTestSetRole.AudioGateway

                            'Audio Gateway
                            Select Case mBluetoothProfileConfiguration.dutMeasurementTarget

                                Case TestSet.MT8855.DutMeasurementTarget.SpeakerModel
                                    bluetoothDigitalOutputRequired = False

                                Case TestSet.MT8855.DutMeasurementTarget.MicrophoneModel, _
                                     TestSet.MT8855.DutMeasurementTarget.TotalSystem
                                    bluetoothDigitalOutputRequired = True

                            End Select

                        Case TestSet.MT8855.HsHfTestSetRole.Device

                            'Device
                            Select Case mBluetoothProfileConfiguration.testSetFunction

                                Case TestSet.MT8855.TestSetFunction.Analyzer
                                    bluetoothDigitalOutputRequired = False

                                Case TestSet.MT8855.TestSetFunction.Generator
                                    bluetoothDigitalOutputRequired = True

                            End Select

                    End Select

                Case TestSet.MT8855.BluetoothProfileType.SCO_eSCO_Connection


                    Select Case mBluetoothProfileConfiguration.testSetFunction

                        Case TestSet.MT8855.TestSetFunction.Analyzer
                            bluetoothDigitalOutputRequired = False

                        Case TestSet.MT8855.TestSetFunction.Generator
                            bluetoothDigitalOutputRequired = True

                    End Select

            End Select

        Else

            'Bluetooth not configured
            bluetoothDigitalOutputRequired = False

        End If

        'Update the UI with the relevant text
        If bluetoothDigitalOutputRequired = True Then

            labelText = "Bluetooth Digital Output:"
            ' For example, a peak level of -10 gives "-10 dBFS Peak".
            valueText = testSetConfiguration.bluetoothDigitalOutputPeakLevel & " dBFS Peak"

        Else

            labelText = "Analogue Output Level:"

            ' Line output shows lineOutputLevel, and every other mode except AudioOutputOff shows
            ' speakerVolume; both get the " V RMS" suffix.
            Select Case testSetConfiguration.outputMode

                Case TestSet.MT8855.TestSetOutputMode.AudioOutputOff

                    '"-" is shown on output level label because measurements are being
                    'taken with the output off on the test set (this must be due to a sweep configuration).
                    valueText = "-"

                Case TestSet.MT8855.TestSetOutputMode.LineOutput

                    valueText = testSetConfiguration.lineOutputLevel & " V RMS"

                Case Else

                    valueText = testSetConfiguration.speakerVolume & " V RMS"

            End Select

        End If

        ' Layout is suspended so the two label changes are laid out in one pass.
        Me.SuspendLayout()
        OutputLevelLabel.Text = labelText
        OutputLevelValueLabel.Text = valueText
        Me.ResumeLayout()


    End Sub

    Private Sub SystemModeComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SystemModeComboBox.SelectedIndexChanged

        Dim bluetoothConnectionEnabled As Boolean
        Dim passThroughSelected As Boolean

        'Get selected function mode
        Select Case SystemModeComboBox.SelectedIndex

            ' Index -1, with nothing selected, matches no case and leaves both flags False, the
            ' same as analogue.
            Case mSystemModeBluetoothMeasurements
                bluetoothConnectionEnabled = True
                passThroughSelected = False

            Case mSystemModePassThrough
                bluetoothConnectionEnabled = True
                passThroughSelected = True

            Case mSystemModeAnalogueMeasurements
                bluetoothConnectionEnabled = False
                passThroughSelected = False

        End Select

        'Notify third parties if the system mode needs to be changed
        If (bluetoothConnectionEnabled <> mBluetoothConfiguration.bluetoothConnectionEnabled) OrElse _
           (passThroughSelected <> mBluetoothConfiguration.passThroughEnabled) Then

            ' Raises only when the selection differs from the stored flags, so the SelectedIndex
            ' writes in UpdateSystemModeComboBoxState do not echo back as requests when they
            ' agree.
            Me.TopLevelControl.Cursor = Cursors.WaitCursor

            'Disable the GUI controls and then update the applicable settings.  If registered third
            'party blocks the setting of the new system mode they should reset it back to the
            'current value which will then re-enable the GUI controls
            RunOnceButton.Enabled = False
            RunContinuousButton.Enabled = False
            StopButton.Enabled = False
            PassThroughCalButton.Enabled = False
            MeasurementModeTabControl.Enabled = False

            ' Listeners run synchronously and are expected to push the resulting configuration
            ' back through UpdateBluetoothConfiguration, which resets the combo. Only the tab
            ' control is re-enabled here; the run and calibration buttons stay off until
            ' UpdateTestSequenceExecutionState sets them.
            OnSystemModeUpdated(New SystemModeUpdatedEventArgs(bluetoothConnectionEnabled, passThroughSelected, -1))

            MeasurementModeTabControl.Enabled = True

            Me.TopLevelControl.Cursor = Cursors.Default

        End If

    End Sub

    Private Sub MeasurementControlForm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' Runs on both showing and hiding, and relies on the root node that UpdateTestPlanTreeView
        ' always leaves in place.
        TestPlanTreeView.Nodes(0).ExpandAll()
    End Sub

    Private Sub LoopCounterToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles LoopCounterToolStripMenuItem.Click

        ' The selected node is a Measurements node, the only kind that shows this menu item, so
        ' its parent's Index is the test case index.
        TestPlanTreeView.Refresh()

        Dim enteredValue As String
        Dim intLoopCount As Integer

        ' InputBox returns "" both on Cancel and on OK with an empty box; both cases exit without
        ' a message.
        enteredValue = InputBox("Enter the number of times you wish to loop the measurements." & _
                                vbCrLf & vbCrLf & "Valid range: 1 to 100", "Loop Count", "1")

        'User hit cancel button
        If enteredValue = "" Then Exit Sub

        'Check input value
        If Integer.TryParse(enteredValue, intLoopCount) Then
            ' Text that does not parse as an integer is dropped with no message. Integers outside
            ' 1 to 100, such as 0 or 101, get the error box. The Measurements caption changes only
            ' when the updated plan is pushed back.
            If (intLoopCount > 0) And (intLoopCount <= 100) Then
                'Update loop counter
                OnLoopCounterUpdated(TestPlanTreeView.SelectedNode.Parent.Index, intLoopCount)
            Else
                'Not possible as measurement must be looped at least once
                MessageBox.Show("Valid range for loop count is 1 to 100", "Invalid Loop Count Value", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If

    End Sub

    ''' <summary>
    ''' A listener sets ValidationFailed during the synchronous raise when no report is available,
    ''' and this form then shows the warning. -1 is the value passed to the event arguments.
    ''' </summary>
    Private Sub ShowReportButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowReportButton.Click

        'Request report generation
        Dim eventArgs As New DatabaseDisplayReportEventArgs(-1)
        OnDatabaseDisplayReport(eventArgs)

        If eventArgs.ValidationFailed Then
            'Warn the user to run a test plan first to generate a report
            Dim reportValidationMessage As String = "No Test Plan Report available to view." & Chr(13) & Chr(10) & _
                                                    "Run a Test Plan to generate a report."
            MessageBox.Show(reportValidationMessage, "View Test Plan Report", _
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

    End Sub

    ''' <summary>
    ''' Stores the configuration, forwards it to an open Bluetooth dialog, then refreshes every
    ''' control that depends on the two flags. The profile summary label is not refreshed here;
    ''' UpdateBluetoothProfileSummary does that.
    ''' </summary>
    Public Sub UpdateBluetoothConfiguration(ByVal bluetoothConfiguration As UserInterfaceBase.BluetoothConfiguration)

        mBluetoothConfiguration = bluetoothConfiguration

        If Not IsNothing(mBluetoothConfigurationForm) Then
            mBluetoothConfigurationForm.UpdateBluetoothConfiguration(mBluetoothConfiguration)
        End If

        UpdateAutoTestTabState()
        UpdateSystemModeComboBoxState()
        UpdateBluetoothConnectionGroupBoxState(mBluetoothConfiguration.bluetoothConnectionEnabled)
        UpdateBluetoothConnectionButtonText(mBluetoothConnectionState)

        UpdateMeasurementsGroupBox()

    End Sub

    ''' <summary>
    ''' Builds a fresh list with one new entry per item, each holding its address and friendly name.
    ''' The argument must not be Nothing, because For Each over Nothing throws. An open dialog
    ''' receives the caller's list, not the rebuilt one.
    ''' </summary>
    Public Sub UpdateBluetoothConnectionHistory(ByVal bluetoothConnectionHistory As List(Of UserInterfaceBase.DutBluetoothInfo))

        Dim dutBluetoothInfo As UserInterfaceBase.DutBluetoothInfo
        mBluetoothConnectionHistory = New List(Of UserInterfaceBase.DutBluetoothInfo)

        For Each oldInfo As UserInterfaceBase.DutBluetoothInfo In bluetoothConnectionHistory
            dutBluetoothInfo = New UserInterfaceBase.DutBluetoothInfo
            dutBluetoothInfo.address = oldInfo.address
            dutBluetoothInfo.friendlyName = oldInfo.friendlyName
            mBluetoothConnectionHistory.Add(dutBluetoothInfo)
        Next

        If Not IsNothing(mBluetoothConfigurationForm) Then
            mBluetoothConfigurationForm.UpdateBluetoothConnectionHistory(bluetoothConnectionHistory)
        End If

    End Sub

    ''' <summary>
    ''' Stores the state and recomputes the caption. With Bluetooth enabled, Connected or Connecting
    ''' locks the configuration buttons and the system mode combo, and any other state unlocks them.
    ''' With Bluetooth disabled, only the combo is touched, and it is always enabled.
    ''' </summary>
    Public Sub UpdateBluetoothConnectionState(ByVal bluetoothConnectionState As TestSet.MT8855.BluetoothConnectionState)

        mBluetoothConnectionState = bluetoothConnectionState

        UpdateBluetoothConnectionButtonText(mBluetoothConnectionState)

        'Update configuration buttons and system mode selection to match current connection state
        If mBluetoothConfiguration.bluetoothConnectionEnabled Then

            If (mBluetoothConnectionState = TestSet.MT8855.BluetoothConnectionState.Connected) OrElse _
               (mBluetoothConnectionState = TestSet.MT8855.BluetoothConnectionState.Connecting) Then

                BluetoothProfileConfigurationButton.Enabled = False
                BluetoothConfigurationButton.Enabled = False
                SystemModeComboBox.Enabled = False

            Else

                BluetoothProfileConfigurationButton.Enabled = True
                BluetoothConfigurationButton.Enabled = True
                SystemModeComboBox.Enabled = True

            End If

        Else
            SystemModeComboBox.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Forwards to an open profile dialog, then refreshes the summary. The profile button follows
    ''' the Bluetooth flag here, not the connection state.
    ''' </summary>
    Public Sub UpdateBluetoothProfileConfiguration(ByVal bluetoothProfileConfiguration As UserInterfaceBase.BluetoothProfileConfiguration)

        mBluetoothProfileConfiguration = bluetoothProfileConfiguration

        If Not IsNothing(mBluetoothProfileConfigurationForm) Then
            mBluetoothProfileConfigurationForm.UpdateBluetoothProfileConfiguration(mBluetoothProfileConfiguration)
        End If

        BluetoothProfileConfigurationButton.Enabled = mBluetoothConfiguration.bluetoothConnectionEnabled
        UpdateBluetoothProfileSummary()

    End Sub

    ''' <summary>
    ''' Reads the stored profile and Bluetooth flag, so call it after the Bluetooth flag changes,
    ''' since UpdateBluetoothConfiguration does not refresh the summary.
    ''' </summary>
    Public Sub UpdateBluetoothProfileSummary()

        UpdateBluetoothProfileSummaryLabel(mBluetoothProfileConfiguration, _
                                           mBluetoothConfiguration.bluetoothConnectionEnabled)

    End Sub

    ''' <summary>
    ''' Stores the DUT details and shows "-" for any part that is Nothing.
    ''' </summary>
    Public Sub UpdateDutBluetoothInfo(ByVal dutBluetoothInfo As UserInterfaceBase.DutBluetoothInfo)

        mDutBluetoothInfo = dutBluetoothInfo

        UpdateDutBluetoothInfoLabels(mDutBluetoothInfo)

    End Sub

    ''' <summary>
    ''' Used when the continuous-mode measurement dialog is next opened; an open dialog is updated
    ''' at once.
    ''' </summary>
    Public Sub UpdateApplicableMeasurements(ByVal applicableMeasurements As TestSet.MT8855.ApplicableMeasurements)

        mApplicableMeasurements = applicableMeasurements
        If Not IsNothing(mMeasurementConfigurationForm) Then
            mMeasurementConfigurationForm.UpdateApplicableMeasurements(applicableMeasurements)
        End If


    End Sub

    ''' <summary>
    ''' Only stored here; the run buttons pick it up at the next UpdateTestSequenceExecutionState
    ''' call.
    ''' </summary>
    Public Sub UpdatePassThroughCalibrationState(ByVal newState As Boolean)

        mPassThroughIsCalibrated = newState

    End Sub

    ''' <summary>
    ''' With validateOnly True, the stored configuration and the reference frequency readout stay
    ''' unchanged. Only an open dialog receives the configuration, together with the flag.
    ''' </summary>
    Public Sub UpdateMeasurementConfiguration(ByVal measurementConfiguration As UserInterfaceBase.MeasurementConfiguration, _
                                              ByVal validateOnly As Boolean)

        If validateOnly = False Then
            mMeasurementConfiguration = measurementConfiguration
        End If

        If Not IsNothing(mMeasurementConfigurationForm) Then
            mMeasurementConfigurationForm.UpdateMeasurementConfiguration(measurementConfiguration, validateOnly)
        End If

        If validateOnly = False Then
            UpdateReferenceFrequencyLabel(mMeasurementConfiguration)
        End If

    End Sub

    ''' <summary>
    ''' The field is set before the tab moves, so the tab change handler, which fires only when the
    ''' tab actually changes, requests the mode already stored.
    ''' </summary>
    Public Sub UpdateMeasurementMode(ByVal measurementMode As UserInterfaceBase.MeasurementMode)

        mMeasurementMode = measurementMode
        UpdateMeasurementModeTabs(mMeasurementMode)

    End Sub

    ''' <summary>
    ''' Stores the plan that the tree handlers index into and rebuilds the tree from it.
    ''' </summary>
    Public Sub UpdateTestPlanConfiguration(ByVal testPlanConfiguration As UserInterfaceBase.TestPlanConfiguration)

        mTestPlanConfiguration = testPlanConfiguration
        UpdateTestPlanTreeView(mTestPlanConfiguration)

    End Sub

    ''' <summary>
    ''' Recomputes the run, stop and calibration buttons and the group boxes for an execution state.
    ''' Done disables every run control; what else happens depends on UIDisabled, pass-through and
    ''' connection state. Other states set controlsAvailable from the state: Stopped gives True,
    ''' ContinuousRun gives False, and any other value leaves it False. A single run therefore locks
    ''' configuration and enables Stop.
    ''' </summary>
    Public Sub UpdateTestSequenceExecutionState(ByVal executionState As TestSet.MT8855.TestSequenceExecutionState, _
                                                Optional ByVal UIDisabled As Boolean = False)

        ' Button visibility follows passThroughEnabled alone, while the enable logic further down
        ' uses PassThroughEnabled, which also requires Bluetooth to be on.
        If mBluetoothConfiguration.passThroughEnabled Then
            PassThroughCalButton.Visible = True
            RunOnceButton.Visible = False
            RunButtonToolTip.SetToolTip(RunContinuousButton, "Run")
        Else
            PassThroughCalButton.Visible = False
            RunOnceButton.Visible = True
            RunButtonToolTip.SetToolTip(RunContinuousButton, "Run Continuous")
        End If


        ' A local Boolean starts False in Visual Basic, and states with no case below keep that
        ' value.
        Dim controlsAvailable As Boolean
        If executionState = TestSet.MT8855.TestSequenceExecutionState.Done Then

            'User should not be allowed to execute again
            RunContinuousButton.Enabled = False
            RunOnceButton.Enabled = False
            StopButton.Enabled = False
            PassThroughCalButton.Enabled = False

            If UIDisabled Then

                'Test sequence executed from external trigger, so block UI
                MeasurementModeTabControl.Enabled = False

            Else

                'User is able to view measurement results whilst GUI unlocks
                MeasurementModeTabControl.Enabled = True

                'Handle pass through settings
                If mBluetoothConfiguration.passThroughEnabled Then

                    ' Continuous pass-through needs both a live connection and a completed
                    ' calibration. For example, Connected but uncalibrated leaves Run disabled
                    ' while calibration stays available.
                    Dim bluetoothConnectedAndPassThroughCalibrated = (mBluetoothConnectionState = TestSet.MT8855.BluetoothConnectionState.Connected) AndAlso _
                                                                     mPassThroughIsCalibrated

                    RunContinuousButton.Enabled = bluetoothConnectedAndPassThroughCalibrated
                    PassThroughCalButton.Enabled = True

                End If

                'Enable group boxes
                If mBluetoothConnectionState = TestSet.MT8855.BluetoothConnectionState.NoSpectrumAnalyzer Then
                    ' NoSpectrumAnalyzer keeps the configuration group boxes disabled after the
                    ' sequence finishes.
                    controlsAvailable = False
                Else
                    controlsAvailable = True
                End If

                SystemModeGroupBox.Enabled = controlsAvailable
                BluetoothConnectionGroupBox.Enabled = controlsAvailable
                Mt8855aGroupBox.Enabled = controlsAvailable
                MeasurementsGroupBox.Enabled = controlsAvailable
                ConfigurationDiagramGroupBox.Enabled = controlsAvailable

            End If

        Else

            'Configure GUI for operation
            Select Case executionState

                Case TestSet.MT8855.TestSequenceExecutionState.ContinuousRun

                    controlsAvailable = False

                Case TestSet.MT8855.TestSequenceExecutionState.Stopped

                    controlsAvailable = True

            End Select

            'Configure GUI for measurement mode
            If PassThroughEnabled Then
                ' In script mode with pass-through, every run and calibration control is disabled
                ' whatever the state.
                If mMeasurementMode = UserInterfaceBase.MeasurementMode.Script Then

                    'Disable all test controls for pass through mode as unsupported in this release
                    RunContinuousButton.Enabled = False
                    RunOnceButton.Enabled = False
                    StopButton.Enabled = False
                    PassThroughCalButton.Enabled = False

                Else

                    RunOnceButton.Enabled = False

                    ' Run is offered only when stopped and calibrated. Stop is the inverse of
                    ' controlsAvailable, so once calibrated exactly one of Run and Stop is
                    ' enabled.
                    Dim passThroughContinuousEnabled = (controlsAvailable AndAlso mPassThroughIsCalibrated)
                    RunContinuousButton.Enabled = passThroughContinuousEnabled

                    StopButton.Enabled = (controlsAvailable = False)
                    PassThroughCalButton.Enabled = controlsAvailable

                End If

                SystemModeGroupBox.Enabled = controlsAvailable
                Mt8855aGroupBox.Enabled = controlsAvailable
                MeasurementsGroupBox.Enabled = controlsAvailable
                ConfigurationDiagramGroupBox.Enabled = controlsAvailable

                ' In pass-through the tab control stays enabled even while running, unlike the
                ' non-pass-through branch below.
                MeasurementModeTabControl.Enabled = True

            Else

                ' Without pass-through, the tab control and all configuration group boxes lock
                ' while a sequence runs.
                MeasurementModeTabControl.Enabled = controlsAvailable
                SystemModeGroupBox.Enabled = controlsAvailable
                Mt8855aGroupBox.Enabled = controlsAvailable
                MeasurementsGroupBox.Enabled = controlsAvailable
                ConfigurationDiagramGroupBox.Enabled = controlsAvailable

                ' Script mode never offers continuous running; Run Once and Stop still follow
                ' controlsAvailable.
                If mMeasurementMode = UserInterfaceBase.MeasurementMode.Script Then

                    'Continuous run is not available in script mode
                    RunContinuousButton.Enabled = False

                Else

                    RunContinuousButton.Enabled = controlsAvailable

                End If
                RunOnceButton.Enabled = controlsAvailable
                StopButton.Enabled = (controlsAvailable = False)

            End If

        End If


    End Sub

    ''' <summary>
    ''' Stores, forwards to an open test set dialog, and refreshes the output level readout from the
    ''' stored Bluetooth and profile configurations, so those should be current before this is
    ''' called.
    ''' </summary>
    Public Sub UpdateTestSetConfiguration(ByVal testSetConfiguration As UserInterfaceBase.TestSetConfiguration)

        mTestSetConfiguration = testSetConfiguration

        If Not IsNothing(mTestSetConfigurationForm) Then
            mTestSetConfigurationForm.UpdateTestSetConfiguration(mTestSetConfiguration)
        End If

        UpdateOutputLevelLabel(mBluetoothConfiguration, _
                               mBluetoothProfileConfiguration, _
                               mTestSetConfiguration)

    End Sub

    ''' <summary>
    ''' Re-runs the group box update so the connection button reflects the new attachment together
    ''' with the current Bluetooth flag.
    ''' </summary>
    Public Sub UpdateTestSetAttachment(ByVal testSetIsAttached As Boolean)

        'Bluetooth connection button stays disabled until the test set is attached
        mTestSetIsAttached = testSetIsAttached

        UpdateBluetoothConnectionGroupBoxState(mBluetoothConfiguration.bluetoothConnectionEnabled)

    End Sub

End Class
