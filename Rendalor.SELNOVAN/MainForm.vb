' Defines the designer-managed half of the application's main window: it owns the component
' container released in Dispose, the menu and toolbar items wired through WithEvents, fixed
' display texts, and fields that hold child windows and session state. The form itself performs
' little work in this part. Instead it declares public events, each typed by its own handler
' delegate, through which subscribers receive the user's requests, such as connecting, running an
' inquiry, loading or saving files, calibrating and managing options. The cached configuration
' objects let change events be compared with the last known state before any work is repeated.
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading
Imports Rendalor.SELNOVAN.MT8855x
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only when Dispose is called explicitly (disposing is
        ' True); on the finalizer path the container is left alone, and a form that never created
        ' the container skips this step.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base Form is disposed last and on both paths, so its own window and handle cleanup
        ' always runs after the component container is gone.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods attach to these items with Handles clauses, and the designer
    ''' replaces the item instance when it assigns the field.
    ''' </summary>
    Friend WithEvents MT8855AManualMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LookForTestSetsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileOpenAutoTestToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The split button groups the two open commands that follow, one for a manual test and one for
    ''' an automatic test.
    ''' </summary>
    Friend WithEvents OpenFileToolStripSplitButton As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents OpenManualTestToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenAutoTestToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' These view items match the result windows held further down (numeric, FFT, frequency
    ''' response and the two THD+N graphs), plus an entry for all results.
    ''' </summary>
    Friend WithEvents AllResultsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NumericResultsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FFTMeasurementToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FrequencyResponseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents THDNVsFrequencyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents THDNVsLevelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The panel and its label belong to the pass-through mode display, which has its own
    ''' running-calibrated and running-uncalibrated status texts below.
    ''' </summary>
    Friend WithEvents PassThroughModePanel As System.Windows.Forms.Panel
    Friend WithEvents PassThroughModeInfoLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' Calibration and PESQ calibration are reachable from the toolbar, and PESQ calibration also
    ''' from a menu item, so both paths lead to the same kind of request.
    ''' </summary>
    Friend WithEvents CalibrateToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PesqCalibrationToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PesqCalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionControlToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnableOptionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' These short type names resolve through a project-wide import, because this file imports no
    ''' Windows Forms namespace of its own.
    ''' </summary>
    Friend WithEvents ToolStripSeparator8 As ToolStripSeparator
    Friend WithEvents DisableOptionToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DisableAllOptionsToolStripMenuItem As ToolStripMenuItem

  ' Constants.
  Private Const mA2dpConnectionText As String = "A2DP"
  ''' <summary>
  ''' Label prefixes end in a colon and space, so a value text such as Active or None can follow
  ''' them directly.
  ''' </summary>
  Private Const mAudioPathText As String = "Audio Path: "
  Private Const mAudioPathActiveText As String = "Active"
  Private Const mAudioPathNoneText As String = "None"
  ''' <summary>
  ''' Filters use the standard FileDialog format of description, a bar, then a pattern, so "CSV
  ''' Files (*.csv)|*.csv" shows the description and lists only .csv files.
  ''' </summary>
  Private Const mCsvExportFileFilter As String = "CSV Files (*.csv)|*.csv"
  Private Const mBluetoothConnectionHistoryFormTitle As String = "Connection History"
  Private Const mBluetoothInquiryResultsFormTitle As String = "Inquiry Results"
  Private Const mEscoConnectionText As String = "eSCO"
  Private Const mFrequencyResponseMeasurementResultFormTitle As String = "Frequency Response"
  Private Const mFFTMeasurementResultFormTitle As String = "FFT"
  Private Const mNumericMeasurementResultsFormTitle As String = "Numeric Results"
  Private Const mPhantomPowerStatusOffText As String = "Phantom Power OFF"
  Private Const mPhantomPowerStatusOnText As String = "Phantom Power ON"
  ''' <summary>
  ''' Settings, database and test plan files each have their own extension filter: .sfm, .bdb and
  ''' .tpm.
  ''' </summary>
  Private Const mSettingsFileFilter As String = "BlueAudio Settings Files (*.sfm)|*.sfm"
  Private Const mDatabaseFileFilter As String = "BlueAudio Database Files (*.bdb)|*.bdb"
  Private Const mScoConnectionText As String = "SCO"
  Private Const mTestPlanFileFilter As String = "BlueAudio Test Plan Files (*.tpm)|*.tpm"
  ''' <summary>
  ''' Role texts cover the profile-based roles (A2DP, HFP, HSP) and the plain SCO roles, including
  ''' the analyzer-only and generator-only variants.
  ''' </summary>
  Private Const mTestSetRoleA2dpSinkText As String = "A2DP Sink"
  Private Const mTestSetRoleA2dpSourceText As String = "A2DP Source"
  Private Const mTestSetRoleHfpAudioGatewayText As String = "HFP Audio Gateway"
  Private Const mTestSetRoleHfpDeviceText As String = "HFP Device"
  Private Const mTestSetRoleHspAudioGatewayText As String = "HSP Audio Gateway"
  Private Const mTestSetRoleHspDeviceText As String = "HSP Device"
  Private Const mTestSetRoleScoAudioGatewayText As String = "Audio Gateway"
  Private Const mTestSetRoleScoEscoOnlyAnalyzerText As String = "SCO/eSCO Only Analyzer"
  Private Const mTestSetRoleScoEscoOnlyGeneratorText As String = "SCO/eSCO Only Generator"
  Private Const mTestSetRoleScoDeviceText As String = "Device"
  ''' <summary>
  ''' Prefix for the test set role label, paired with one of the role texts above.
  ''' </summary>
  Private Const mTestSetRoleText As String = "MT8855A Role: "
  ''' <summary>
  ''' Status texts come in families: Connected and Idle each have a plain, an uncalibrated and a
  ''' calibrated form, so the calibration state changes the text without changing the family.
  ''' </summary>
  Private Const mTestSetStatusText As String = "Status: "
  Private Const mTestSetStatusConnectedText As String = "Connected"
  Private Const mTestSetStatusConnectedUncalibratedText As String = "Connected - Uncalibrated"
  Private Const mTestSetStatusConnectedCalibratedText As String = "Connected - Calibrated"
  Private Const mTestSetStatusConnectingText As String = "Connecting..."
  Private Const mTestSetStatusDisconnectedText As String = "Disconnected"
  Private Const mTestSetStatusDisconnectingText As String = "Disconnecting..."
  Private Const mTestSetStatusConnectionFailedText As String = "Connection Failed"
  Private Const mTestSetStatusConnectionRejectedText As String = "Connection Rejected"
  Private Const mTestSetStatusConnectionTimeoutText As String = "Connection Timeout"
  Private Const mTestSetStatusAuthenticationFailedText As String = "Authentication Failed"
  Private Const mTestSetStatusIdleText As String = "Idle"
  Private Const mTestSetStatusIdleUncalibratedText As String = "Idle - Uncalibrated"
  Private Const mTestSetStatusIdleCalibratedText As String = "Idle - Calibrated"
  Private Const mTestSetStatusIdleNoTestSetText As String = "No Test Set Found"
  ''' <summary>
  ''' Inquiry has one text for in progress and three for how it ended: complete, cancelled or timed
  ''' out.
  ''' </summary>
  Private Const mTestSetStatusInquiryText As String = "Inquiry In Progress..."
  Private Const mTestSetStatusInquiryCompleteText As String = "Inquiry Complete"
  Private Const mTestSetStatusInquiryCancelledText As String = "Inquiry Cancelled"
  Private Const mTestSetStatusInquiryTimeoutText As String = "Inquiry Timeout"
  Private Const mTestSetStatusLoadingSettingsText As String = "Loading Settings"
  Private Const mTestSetStatusScanningUSBBusText As String = "Scanning USB..."
  Private Const mTestSetStatusSavingSettingsText As String = "Saving Settings"
  Private Const mTestSetStatusMeasurementsCompleteText As String = "Measurements Complete"
  Private Const mTestSetStatusMeasurementsRunningText As String = "Measurements Running"
  Private Const mTestSetStatusMeasurementsStoppedText As String = "Measurements Stopped"
  Private Const mTestSetStatusMeasurementsPausedText As String = "Measurements Paused"
  ''' <summary>
  ''' Pass-through mode reports only whether it is running calibrated or uncalibrated.
  ''' </summary>
  Private Const mTestSetStatusPassThroughRunningUncalibratedText As String = "Running - Uncalibrated"
  Private Const mTestSetStatusPassThroughRunningCalibratedText As String = "Running - Calibrated"
  Private Const mTestSetStatusNameDiscoveryCompleteText As String = "Name Discovery Complete"
  Private Const mTestSetStatusNameDiscoveryStartedText As String = "Name Discovery in progress"
  ''' <summary>
  ''' Pairing has its own progress, success, failure and timeout texts, plus one for a failed
  ''' unpairing.
  ''' </summary>
  Private Const mTestSetStatusPairingText As String = "Pairing..."
  Private Const mTestSetStatusPairedText As String = "Paired"
  Private Const mTestSetStatusPairingFailedText As String = "Pairing Failed"
  Private Const mTestSetStatusPairingTimeoutText As String = "Pairing Timeout"
  Private Const mTestSetStatusUnPairingFailedText As String = "UnPairing Failed"
  Private Const mTestSetStatusIncompatibleText As String = "Incompatible"
  Private Const mTestSetStatusBootModeText As String = "Boot Mode"
  ''' <summary>
  ''' Window titles for the graphical result forms, which share one form type and are told apart by
  ''' these titles.
  ''' </summary>
  Private Const mThdPlusNvsLevelMeasurementResultFormTitle As String = "THD+N vs Level"
  Private Const mThdPlusNvsFrequencyMeasurementResultFormTitle As String = "THD+N vs Frequency"
  Private Const mXmlExportFileFilter As String = "XML Files (*.xml)|*.xml"
  ''' <summary>
  ''' A bare file name with no folder, so it has to be joined to a directory before it can be
  ''' opened.
  ''' </summary>
  Private Const mMT8855AManualFileName As String = "MT8855A Operation Manual.pdf"
  ''' <summary>
  ''' Both folder names begin with a backslash, so appending one to a base folder with no trailing
  ''' separator gives, for example, base &amp; "\Settings".
  ''' </summary>
  Private Const mDefaultSettingsFolder As String = "\Settings"
  Private Const mDefaultTestPlansFolder As String = "\Test Plans"
  ''' <summary>
  ''' The Windows device-change message number, public so message-handling code can compare incoming
  ''' messages against it.
  ''' </summary>
  Public Const WM_DEVICECHANGE As Integer = &H219

  ' Instance Fields.

  ' Used to track configuration information so unneeded change events that
  ' cause lots of unnecessary processing aren't performed.
  Private mTestSetConfiguration As TestSetConfiguration
  ''' <summary>
  ''' Snapshots of the last applied Bluetooth and profile settings. A new configuration can be
  ''' compared with these to skip change events that alter nothing.
  ''' </summary>
  Private mBluetoothConfiguration As BluetoothConfiguration
  Private mBluetoothProfileConfiguration As BluetoothProfileConfiguration


  'Object needed for the DB - Database query Instance object
  Private mDatabaseQuery As DatabaseQuery

  ' Child Form objects.
  Private mDatabaseQueryForm As DatabaseQueryForm
  ''' <summary>
  ''' One field per child window, so each kind of window is reached through a single reference.
  ''' </summary>
  Private mBluetoothInquiryResultsForm As DutBluetoothInfoListDisplayForm
  Private mMeasurementControlForm As MeasurementControlForm
  Private mAudioLevelsForm As AudioLevelsForm
  Private mDebugLogControl As LogControlForm
  Private mSplashScreen As SplashForm


  ''' <summary>
  ''' Four result windows share GraphicalMeasurementResultForm, while numeric results use a separate
  ''' form type.
  ''' </summary>
  Private mFFTMeasurementResultForm As GraphicalMeasurementResultForm
  Private mFrequencyResponseMeasurementResultForm As GraphicalMeasurementResultForm
  Private mThdPlusNvsLevelMeasurementResultForm As GraphicalMeasurementResultForm
  Private mThdPlusNvsFrequencyMeasurementResultForm As GraphicalMeasurementResultForm
  Private mNumericMeasurementResultsForm As NumericResultsForm

  ''' <summary>
  ''' Windows for PESQ calibration, enabling and disabling options, and automatic test output.
  ''' </summary>
  Private mPesqCalForm As PesqCalibrationForm
  Private mEnableOptionForm As EnableOptionForm
  Private mDisableOptionForm As DisableOptionForm
  Private mAutoTestOutputForm As AutoTestOutputForm

  ' Indicates if the selected Instrument has been attached properly.
  Private mTestSetAttached As Boolean


  ' Stores the serial number of the active test set.
  Private mActiveTestSetSerialNum As String
  ''' <summary>
  ''' Version text for the application itself, kept apart from the active test set's
  ''' TestSetVersionInfo.
  ''' </summary>
  Private mBlueAudioVersionInfo As String

  ' Version information for the active test set
  Private mActiveTestSetVersionInfo As TestSetVersionInfo

  ' Used in order to enable or disable controls on the form based on information contained in the measurement mode object.
  Private mMeasurementMode As MeasurementMode

  ' Stores the path (location) of the settings file.
  Private mSettingsFilePath As String

  ' Stores the path (location) of the filed test plan.
  Private mTestPlanFilePath As String

  ' Indicates if the general configuration dialog can be updated with new data.
  Private mGeneralDialogUpdateAllowed As Boolean

  ' Indicates whether the user needs to configure all of the instruments or if they just need to 
  ' configure GPIB and USB-TMC instruments.
  Private mDialogConfigRequired As Boolean

  ' Used to indicate if an audio level update is being done.
  Private mAudioLevelUpdate As Boolean

  ' Wait form related Fields.
  Private mWaitFormThread As System.Threading.Thread
  ''' <summary>
  ''' The flag goes with the wait-form thread above and records whether the wait has ended.
  ''' </summary>
  Private mWaitOver As Boolean

  ' Events raised by the application.
#Region " MainForm Events "

  ''' <summary>
  ''' Each event has its own delegate type. In VB, RaiseEvent with no subscriber attached does
  ''' nothing, so the form can raise these events before any handler is connected.
  ''' </summary>
  Public Event DatabaseStatus As DatabaseStatusEventHandler
  Public Event DatabaseQueryUpdated As DatabaseQueryUpdatedEventHandler
  Public Event DisplayFirmwareLoader As DisplayFirmwareLoaderEventHandler
  Public Event BluetoothConfigurationUpdated As BluetoothConfigurationUpdatedEventHandler
  Public Event BluetoothConnectionEnableUpdated As BluetoothConnectionEnableUpdatedEventHandler
  Public Event SystemModeUpdated As SystemModeUpdatedEventHandler
  ''' <summary>
  ''' Connection, connection history and disconnection each travel as a separate request event.
  ''' </summary>
  Public Event BluetoothConnectionRequested As BluetoothConnectionRequestedEventHandler

  Public Event BluetoothConnectionHistoryRequested As BluetoothConnectionHistoryRequestedEventHandler

  Public Event BluetoothDisconnectionRequested As BluetoothDisconnectionRequestedEventHandler
  ''' <summary>
  ''' An inquiry request and its cancellation are separate events, matching the complete, cancelled
  ''' and timeout inquiry status texts.
  ''' </summary>
  Public Event BluetoothInquiryRequested As BluetoothInquiryRequestedEventHandler
  Public Event BluetoothInquiryCancelRequested As BluetoothInquiryCancelRequestedEventHandler
  Public Event BluetoothProfileConfigurationUpdated As BluetoothProfileConfigurationUpdatedEventHandler
  ''' <summary>
  ''' One event asks for calibration data and the other reports calibration data that has changed.
  ''' </summary>
  Public Event CalibrationDataRequested As CalibrationDataRequestedEventHandler
  Public Event CalibrationDataUpdated As CalibrationDataUpdatedEventHandler
  Public Event CloseRequested As CloseRequestedEventHandler
  Public Event CheckForTestSets As CheckForTestSetsEventHandler
  ''' <summary>
  ''' Database file loading and database file name requests are separate events.
  ''' </summary>
  Public Event DatabaseFileLoadRequested As DatabaseFileLoadRequestedEventHandler

  Public Event DatabaseFileNameRequested As DatabaseFileNameRequestedEventHandler
  Public Event DutMicrophoneLevelUpdated As DutMicrophoneLevelUpdatedEventHandler
  Public Event DutSpeakerLevelUpdated As DutSpeakerLevelUpdatedEventHandler
  Public Event ExportResultsRequested As ExportResultsRequestedEventHandler
  ''' <summary>
  ''' General file load and save requests use the settings and test plan filters above.
  ''' </summary>
  Public Event FileLoadRequested As FileLoadRequestedEventHandler

  Public Event FileSaveRequested As FileSaveRequestedEventHandler

  ''' <summary>
  ''' Frequency response reference data has its own save and load events, and speaker calibration
  ''' data has a save event.
  ''' </summary>
  Public Event FrequencyResponseMeasurementReferenceDataFileSaveRequested As FrequencyResponseMeasurementReferenceDataFileSaveRequestedEventHandler

  Public Event FrequencyResponseMeasurementReferenceDataFileLoadRequested As FrequencyResponseMeasurementReferenceDataFileLoadRequestedEventHandler

  Public Event SpeakerCalDataFileSaveRequested As SpeakerCalDataFileSaveRequestedEventHandler

  ''' <summary>
  ''' A configuration change and a measurement mode change are separate requests. The mode is also
  ''' held in mMeasurementMode to enable or disable controls.
  ''' </summary>
  Public Event MeasurementConfigurationUpdated As MeasurementConfigurationUpdatedEventHandler
  Public Event MeasurementModeChangeRequested As MeasurementModeChangeRequestedEventHandler
  Public Event PresetInstrumentRequested As PresetInstrumentRequestedEventHandler
  Public Event RescanInstrumentsRequested As RescanInstrumentsRequestedEventHandler
  Public Event SendAtCommandRequested As SendAtCommandRequestedEventHandler
  Public Event TestCaseLoopCounterUpdated As TestCaseLoopCounterUpdatedEventHandler
  ''' <summary>
  ''' Test plan editing is split into add, duplicate, edit, remove and whole-plan edit requests.
  ''' </summary>
  Public Event TestPlanAddTestCaseRequested As TestPlanAddTestCaseRequestedEventHandler
  Public Event TestPlanDuplicateTestCaseRequested As TestPlanDuplicateTestCaseRequestedEventHandler
  Public Event TestPlanEditTestCaseRequested As TestPlanEditTestCaseRequestedEventHandler
  Public Event TestPlanEditTestPlanRequested As TestPlanEditTestPlanRequestedEventHandler
  Public Event TestPlanRemoveTestCaseRequested As TestPlanRemoveTestCaseRequestedEventHandler
  ''' <summary>
  ''' Start, stop or pause of a test sequence passes through this one state-change event, matching
  ''' the running, stopped and paused texts.
  ''' </summary>
  Public Event TestSequenceExecutionStateChangeRequested As TestSequenceExecutionStateChangeRequestedEventHandler
  Public Event PassThroughCalibrationRequested As PassThroughCalibrationRequestedEventHandler
  Public Event TestSetConfigurationUpdated As TestSetConfigurationUpdatedEventHandler
  ''' <summary>
  ''' LCD contrast, monitor level and output level changes on the test set each have their own
  ''' event.
  ''' </summary>
  Public Event TestSetLcdContrastUpdateRequested As TestSetLcdContrastUpdateRequestedEventHandler
  Public Event TestSetMonitorLevelUpdated As TestSetMonitorLevelUpdatedEventHandler
  Public Event TestSetOutputLevelUpdated As TestSetOutputLevelUpdatedEventHandler
  ''' <summary>
  ''' Raised for USB device changes, which pairs with the WM_DEVICECHANGE message number above.
  ''' </summary>
  Public Event USBDeviceChange As USBDeviceChangeEventHandler
  Public Event LogControlRequested As LogControlRequestedEventHandler
  ''' <summary>
  ''' PESQ calibration has separate start and save events for the automatic and manual methods, four
  ''' in all.
  ''' </summary>
  Public Event StartAutomaticPesqCalibration As StartAutomaticPesqCalibrationEventHandler
  Public Event StartManualPesqCalibration As StartManualPesqCalibrationEventHandler
  Public Event SaveAutomaticPesqCalibration As SaveAutomaticPesqCalibrationEventHandler
  Public Event SaveManualPesqCalibration As SaveManualPesqCalibrationEventHandler

  'Enable Option Form callback
  Public Event EnableOptionRequested As EnableOptionRequestedEventHandler

  'Disable Option Form callback
  Public Event DisableOptionRequested As DisableOptionRequestedEventHandler

  'Disable All Options callback
  Public Event DisableAllOptionsRequested As DisableAllOptionsRequestedEventHandler

  'CurrentEnabledOptionsRequested callback
  Public Event CurrentEnabledOptionsRequested As CurrentEnabledOptionsRequestedEventHandler

#End Region

End Class
