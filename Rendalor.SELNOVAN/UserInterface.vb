Imports Rendalor.SELNOVAN.MT8855x.BlueAudio
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase
Imports Rendalor.SELNOVAN.MT8855x.TestSet

''' <summary>
''' User interface for the Windows application
''' </summary>
''' <remarks></remarks>
Public Class UserInterface
    Inherits UserInterfaceBase
#Region "Constants"
    ''' <summary>
    ''' Minimum screen resolution at which the application can be executed.
    ''' </summary>
    Public Const ScreenResolutionHeightThreshold As Integer = 900
#End Region

#Region "Attributes"
    ''' <summary>
    ''' The user interface's main form
    ''' </summary>
    ''' <remarks></remarks>
    Private mMainForm As MainForm
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Constructor creating the system.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal versionInfo As String)
        ' The base constructor runs first. Visual Basic requires MyBase.New to be the first
        ' statement when it is written out.
        MyBase.New()

        ' The form must exist before any AddHandler below runs, because each one subscribes to an
        ' event on this instance. mMainForm is assigned only here, and this class never removes
        ' the handlers. The form therefore holds delegates to this object for as long as both
        ' live.
        mMainForm = New MainForm(versionInfo)

        ' Each form event is routed to a private handler that calls the matching base-class On
        ' method. The handler signatures must match the form's event declarations exactly. Some of
        ' those events carry extra arguments, such as the export options, a channel flag, loop
        ' counters or a ByRef status.
        AddHandler mMainForm.ActiveTestSetChangedUpdated, AddressOf ActiveTestSetChangedEventHandlingMethod
        AddHandler mMainForm.BluetoothConfigurationUpdated, AddressOf BluetoothConfigurationUpdatedEventHandlingMethod
        AddHandler mMainForm.BluetoothConnectionEnableUpdated, AddressOf BluetoothConnectionEnableUpdatedEventHandlingMethod
        AddHandler mMainForm.SystemModeUpdated, AddressOf SystemModeUpdatedEventHandlingMethod
        AddHandler mMainForm.BluetoothConnectionRequested, AddressOf BluetoothConnectionRequestedEventHandlingMethod
        AddHandler mMainForm.BluetoothConnectionHistoryRequested, AddressOf BluetoothConnectionHistoryRequestedEventHandlingMethod
        AddHandler mMainForm.BluetoothDisconnectionRequested, AddressOf BluetoothDisconnectionRequestedEventHandlingMethod
        AddHandler mMainForm.BluetoothInquiryRequested, AddressOf BluetoothInquiryRequestedEventHandlingMethod
        AddHandler mMainForm.BluetoothInquiryCancelRequested, AddressOf BluetoothInquiryCancelRequestedEventHandlingMethod
        AddHandler mMainForm.BluetoothProfileConfigurationUpdated, AddressOf BluetoothProfileConfigurationUpdatedEventHandlingMethod
        AddHandler mMainForm.CalibrationDataRequested, AddressOf CalibrationDataRequestedEventHandlingMethod
        AddHandler mMainForm.CalibrationDataUpdated, AddressOf CalibrationDataUpdatedEventHandlingMethod
        AddHandler mMainForm.CloseRequested, AddressOf CloseRequestedEventHandlingMethod
        AddHandler mMainForm.DatabaseDisplayReport, AddressOf DatabaseDisplayReportEventHandlingMethod
        AddHandler mMainForm.DatabaseQueryUpdated, AddressOf DatabaseQueryUpdatedEventHandlingMethod
        ' The DatabaseStatus event is wired to a handler whose name ends in EventHandlerMethod
        ' rather than EventHandlingMethod. Renaming either one means updating this line.
        AddHandler mMainForm.DatabaseStatus, AddressOf DatabaseStatusRequestedEventHandlerMethod
        AddHandler mMainForm.DatabaseFileLoadRequested, AddressOf DatabaseFileLoadRequestedEventHandlingMethod
        AddHandler mMainForm.DatabaseFileNameRequested, AddressOf DatabaseFileNameRequestEventHandlingMethod
        ' DisplayFirmwareLoaderEventHandlingMethod takes no parameters. Visual Basic's relaxed
        ' delegate conversion lets it handle an event of any signature, and the event's arguments
        ' are dropped. If the form's event ever carries data that must reach the base class, this
        ' handler needs the full signature.
        AddHandler mMainForm.DisplayFirmwareLoader, AddressOf DisplayFirmwareLoaderEventHandlingMethod
        AddHandler mMainForm.DutMicrophoneLevelUpdated, AddressOf DutMicrophoneLevelUpdatedEventHandlingMethod
        AddHandler mMainForm.DutSpeakerLevelUpdated, AddressOf DutSpeakerLevelUpdatedEventHandlingMethod
        AddHandler mMainForm.ExportResultsRequested, AddressOf ExportResultsRequestedEventHandlingMethod
        AddHandler mMainForm.FileLoadRequested, AddressOf FileLoadRequestedEventHandlingMethod
        AddHandler mMainForm.FileSaveRequested, AddressOf FileSaveRequestedEventHandlingMethod
        AddHandler mMainForm.FrequencyResponseMeasurementReferenceDataFileSaveRequested, AddressOf FrequencyResponseMeasurementReferenceDataFileSaveRequestedEventHandlingMethod
        AddHandler mMainForm.SpeakerCalDataFileSaveRequested, AddressOf SpeakerCalDataFileSaveRequestedEventHandlingMethod
        AddHandler mMainForm.FrequencyResponseMeasurementReferenceDataFileLoadRequested, AddressOf FrequencyResponseMeasurementReferenceDataFileLoadRequestedEventHandlingMethod
        AddHandler mMainForm.MeasurementConfigurationUpdated, AddressOf MeasurementConfigurationUpdatedEventHandlingMethod
        AddHandler mMainForm.MeasurementModeChangeRequested, AddressOf MeasurementModeChangeRequestedEventHandlingMethod
        AddHandler mMainForm.PresetInstrumentRequested, AddressOf PresetInstrumentRequestedEventHandlingMethod
        AddHandler mMainForm.RescanInstrumentsRequested, AddressOf RescanInstrumentsRequestedEventHandlingMethod
        AddHandler mMainForm.TestCaseLoopCounterUpdated, AddressOf TestCaseLoopCounterUpdatedEventHandlingMethod
        AddHandler mMainForm.TestPlanAddTestCaseRequested, AddressOf TestPlanAddTestCaseRequestedEventHandlingMethod
        AddHandler mMainForm.TestPlanDuplicateTestCaseRequested, AddressOf TestPlanDuplicateTestCaseRequestedEventHandlingMethod
        AddHandler mMainForm.TestPlanEditTestCaseRequested, AddressOf TestPlanEditTestCaseRequestedEventHandlingMethod
        AddHandler mMainForm.TestPlanEditTestPlanRequested, AddressOf TestPlanEditTestPlanRequestedEventHandlingMethod
        AddHandler mMainForm.TestPlanRemoveTestCaseRequested, AddressOf TestPlanRemoveTestCaseRequestedEventHandlingMethod
        AddHandler mMainForm.SendAtCommandRequested, AddressOf SendATCommandRequestedEventHandlingMethod
        AddHandler mMainForm.TestSequenceExecutionStateChangeRequested, AddressOf TestSequenceExecutionStateChangeRequestedEventHandlingMethod
        AddHandler mMainForm.PassThroughCalibrationRequested, AddressOf PassThroughCalibrationRequestedEventHandlingMethod
        AddHandler mMainForm.TestSetConfigurationUpdated, AddressOf TestSetConfigurationUpdatedEventHandlingMethod
        ' This handler's name ends in RequestedHandlingMethod, without "Event". Search by that
        ' exact name when changing it.
        AddHandler mMainForm.TestSetLcdContrastUpdateRequested, AddressOf TestSetLcdContrastUpdateRequestedHandlingMethod
        AddHandler mMainForm.TestSetMonitorLevelUpdated, AddressOf TestSetMonitorLevelUpdatedEventHandlingMethod
        AddHandler mMainForm.TestSetOutputLevelUpdated, AddressOf TestSetOutputLevelUpdatedEventHandlingMethod
        AddHandler mMainForm.USBDeviceChange, AddressOf USBDeviceChangeEventHandlingMethod
        ' This handler calls onLogControlRequested in lower case. Visual Basic identifiers are
        ' case-insensitive, so it binds to the same base member as OnLogControlRequested.
        AddHandler mMainForm.LogControlRequested, AddressOf LogControlRequestedHandlingMethod
        AddHandler mMainForm.CheckForTestSets, AddressOf Me.CheckForTestSetsEventHandlingMethod
        AddHandler mMainForm.StartAutomaticPesqCalibration, AddressOf Me.StartAutomaticPesqCalibrationEventHandlingMethod
        AddHandler mMainForm.StartManualPesqCalibration, AddressOf Me.StartManualPesqCalibrationEventHandlingMethod
        AddHandler mMainForm.SaveAutomaticPesqCalibration, AddressOf Me.SaveAutomaticPesqCalibrationEventHandlingMethod
        AddHandler mMainForm.SaveManualPesqCalibration, AddressOf Me.SaveManualPesqCalibrationEventHandlingMethod
        AddHandler mMainForm.EnableOptionRequested, AddressOf Me.EnableOptionRequestedEventHandlingMethod
        AddHandler mMainForm.DisableOptionRequested, AddressOf Me.DisableOptionRequestedEventHandlingMethod
        AddHandler mMainForm.DisableAllOptionsRequested, AddressOf Me.DisableAllOptionsRequestedEventHandlingMethod
        AddHandler mMainForm.CurrentEnabledOptionsRequested, AddressOf Me.CurrentEnabledOptionsRequestedEventHandlingMethod
    End Sub
#End Region

    ''' <summary>
    ''' This returns the same MainForm instance as the MainForm property further down. Both expose
    ''' the one form created in the constructor.
    ''' </summary>
    Public Overrides ReadOnly Property GetMainForm() As System.Windows.Forms.Form
        Get
            Return mMainForm
        End Get
    End Property

    ''' <summary>
    ''' The results are read from the form on each call rather than cached here. The value is
    ''' whatever the form currently holds, and there is no Nothing check on mMainForm.
    ''' </summary>
    Public Overrides ReadOnly Property GetFrequencyResponseResults() As FrequencyResponseMeasurementResult
        Get
            Return mMainForm.GetFrequencyResponseResults
        End Get
    End Property

#Region "Event Handling methods"
    ''' <summary>
    ''' Handler for User Interface Events.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ActiveTestSetChangedEventHandlingMethod(ByVal sender As Object, ByVal e As ActiveTestSetChangedEventArgs)
        ' Handlers of this form only re-raise the event through the base class. The same e
        ' instance is passed on, so listeners see exactly what the form supplied.
        OnActiveTestSetChangedUpdated(e)
    End Sub

    ''' <summary>
    ''' Handler for User Interface Events.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BluetoothConfigurationUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As BluetoothConfigurationUpdatedEventArgs)
        OnBluetoothConfigurationUpdated(e)
    End Sub

    ''' <summary>
    ''' Handler for User Interface Events.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BluetoothConnectionEnableUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As BluetoothConnectionEnableUpdatedEventArgs)
        OnBluetoothConnectionEnableUpdated(e)
    End Sub

    ''' <summary>
    ''' Handler for User Interface Events.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SystemModeUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As SystemModeUpdatedEventArgs)
        OnSystemModeUpdated(e)
    End Sub


    ''' <summary>
    ''' Handler for User Interface Events.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BluetoothConnectionRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As BluetoothConnectionRequestedEventArgs)
        OnBluetoothConnectionRequested(e)
    End Sub

    ''' <summary>
    ''' Handler for User Interface Events.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BluetoothConnectionHistoryRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As EventArgs)
        OnBluetoothConnectionHistoryRequested(e)
    End Sub

    ''' <summary>
    ''' Handler for User Interface Events.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BluetoothDisconnectionRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As EventArgs)
        OnBluetoothDisconnectionRequested(e)
    End Sub

    ''' <summary>
    ''' Handler for User Interface Events.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BluetoothInquiryRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As EventArgs)
        OnBluetoothInquiryRequested(e)
    End Sub

    ''' <summary>
    ''' Handler for User Interface Events.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BluetoothInquiryCancelRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As EventArgs)
        OnBluetoothInquiryCancelRequested(e)
    End Sub

    ''' <summary>
    ''' Handler for User Interface Events.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BluetoothPairRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As EventArgs)
        OnBluetoothPairRequested(e)
    End Sub

    ''' <summary>
    ''' Handler for User Interface Events.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BluetoothProfileConfigurationUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As BluetoothProfileConfigurationUpdatedEventArgs)
        OnBluetoothProfileConfigurationUpdated(e)
    End Sub

    ''' <summary>
    ''' Handler for User Interface Events.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BluetoothUnPairRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As EventArgs)
        OnBluetoothUnPairRequested(e)
    End Sub

    ''' <summary>
    ''' Handler for User Interface Events.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CalibrationDataRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As CalibrationEventArgs)
        OnCalibrationDataRequested(e)
    End Sub

    ''' <summary>
    ''' Handler for User Interface Events.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CalibrationDataUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As CalibrationEventArgs)
        OnCalibrationDataUpdated(e)
    End Sub

    ''' <summary>
    ''' Handler for the main form being closed.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CloseRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        ' The same FormClosingEventArgs instance is forwarded. A listener that sets Cancel changes
        ' the object the form is holding, and that is how a close request can be refused.
        OnCloseRequested(e)
    End Sub

    ''' <summary>
    ''' Handler for a check for test sets.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CheckForTestSetsEventHandlingMethod(ByVal sender As Object, ByVal e As EventArgs)
        OnCheckForTestSets(e)
    End Sub

    ''' <summary>
    ''' Handler for a Database Query to be updated
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DatabaseQueryUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As DatabaseQueryUpdatedEventArgs)
        OnDatabaseQueryUpdated(e)
    End Sub


    ''' <summary>
    ''' Handledr for what the current status of the database is.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DatabaseStatusRequestedEventHandlerMethod(ByVal sender As Object, ByVal e As DatabaseStatusEventArgs)
        ' The form's event is named DatabaseStatus, but it is raised onward as
        ' OnDatabaseStatusRequested. Listeners subscribe to the base-class name, not the form's.
        OnDatabaseStatusRequested(e)
    End Sub

    ''' <summary>
    ''' Handler for a database report display request.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DatabaseDisplayReportEventHandlingMethod(ByVal sender As Object, ByVal e As DatabaseDisplayReportEventArgs)
        OnDatabaseDisplayReport(e)
    End Sub

    ''' <summary>
    ''' Handler for a firmware loader request from the device details form.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DisplayFirmwareLoaderEventHandlingMethod()
        OnDisplayFirmwareLoader()
    End Sub

    ''' <summary>
    ''' Handler for the user interface file load information being updated.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DatabaseFileLoadRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs)
        OnDatabaseFileLoadRequested(e)
    End Sub


    ''' <summary>
    ''' Handler for the user interface file name being updated.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DatabaseFileNameRequestEventHandlingMethod(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs)
        ' The same FileAccessRequestedEventArgs type serves file load, file name and save
        ' requests. The event that is raised, not the argument type, tells listeners which action
        ' is meant.
        OnDatabaseFileNameRequested(e)
    End Sub


    ''' <summary>
    ''' Handler for user interface microphone level updates.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>External methods that have registered for this event should ensure that in their event 
    ''' handler method that they only reference information that is contained within the event parameters and
    ''' not refer to, programatically, the method that raised the event to get that information.</remarks>
    Private Sub DutMicrophoneLevelUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As AudioLevelUpdatedEventArgs)
        OnDutMicrophoneLevelUpdated(e)
    End Sub

    ''' <summary>
    ''' Handler for user interface speaker level updates.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>External methods that have registered for this event should ensure that in their event 
    ''' handler method that they only reference information that is contained within the event parameters and
    ''' not refer to, programatically, the method that raised the event to get that information.</remarks>
    Private Sub DutSpeakerLevelUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As AudioLevelUpdatedEventArgs)
        OnDutSpeakerLevelUpdated(e)
    End Sub

    ''' <summary>
    ''' Handler for user interface export file name being updated.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>External methods that have registered for this event should ensure that in their event 
    ''' handler method that they only reference information that is contained within the event parameters and
    ''' not refer to, programatically, the method that raised the event to get that information.</remarks>
    Private Sub ExportResultsRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs, ByVal exportOptions As MT8855.ExportOptions)
        ' exportOptions is a separate parameter rather than part of e. Both must be forwarded
        ' together, or listeners lose the chosen export options.
        OnExportResultsRequested(e, exportOptions)
    End Sub

    ''' <summary>
    ''' Handler for user interface file load information being updated.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>External methods that have registered for this event should ensure that in their event 
    ''' handler method that they only reference information that is contained within the event parameters and
    ''' not refer to, programatically, the method that raised the event to get that information.</remarks>
    Private Sub FileLoadRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs)
        OnFileLoadRequested(e)
    End Sub

    ''' <summary>
    ''' Handler for user interface file name being updated.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>External methods that have registered for this event should ensure that in their event 
    ''' handler method that they only reference information that is contained within the event parameters and
    ''' not refer to, programatically, the method that raised the event to get that information.</remarks>
    Private Sub FileSaveRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs)
        OnFileSaveRequested(e)
    End Sub

    ''' <summary>
    ''' Handler for frequency response measurement reference file name being updated.
    ''' </summary>
    Private Sub FrequencyResponseMeasurementReferenceDataFileSaveRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs, ByVal leftData As Boolean)
        ' leftData is forwarded unchanged. This method does not decide what the flag selects; the
        ' base method and its listeners do.
        OnFrequencyResponseMeasurementReferenceDataFileSaveRequested(e, leftData)
    End Sub

    ''' <summary>
    ''' Handler for frequency response measurement reference file load information being updated.
    ''' </summary>
    Private Sub FrequencyResponseMeasurementReferenceDataFileLoadRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs)
        OnFrequencyResponseMeasurementReferenceDataFileLoadRequested(e)
    End Sub

    ''' <summary>
    ''' Handler for speaker cal file name being updated.
    ''' </summary>
    Private Sub SpeakerCalDataFileSaveRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs, ByVal leftData As Boolean)
        ' This has the same pass-through rule as the reference-data save handler: e and leftData
        ' go on as received.
        OnSpeakerCalDataFileSaveRequested(e, leftData)
    End Sub

    ''' <summary>
    ''' Handler for user interface measurement configuration updates.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>External methods that have registered for this event should ensure that in their event 
    ''' handler method that they only reference information that is contained within the event parameters and
    ''' not refer to, programatically, the method that raised the event to get that information.</remarks>
    Private Sub MeasurementConfigurationUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As MeasurementConfigurationUpdatedEventArgs)
        OnMeasurementConfigurationUpdated(e)
    End Sub

    ''' <summary>
    ''' Handler for user interface measurement mode change requests.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>External methods that have registered for this event should ensure that in their event 
    ''' handler method that they only reference information that is contained within the event parameters and
    ''' not refer to, programatically, the method that raised the event to get that information.</remarks>
    Private Sub MeasurementModeChangeRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As MeasurementModeChangeRequestedEventArgs)
        OnMeasurementModeChangeRequested(e)
    End Sub

    ''' <summary>
    ''' Handler for user interface preset instrument requests.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>External methods that have registered for this event should ensure that in their event 
    ''' handler method that they only reference information that is contained within the event parameters and
    ''' not refer to, programatically, the method that raised the event to get that information.</remarks>
    Private Sub PresetInstrumentRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As EventArgs)
        OnPresetInstrumentRequested(e)
    End Sub

    ''' <summary>
    ''' Handler for user interface re-scan instruments request.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>External methods that have registered for this event should ensure that in their event 
    ''' handler method that they only reference information that is contained within the event parameters and
    ''' not refer to, programatically, the method that raised the event to get that information.</remarks>
    Private Sub RescanInstrumentsRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As EventArgs)
        OnRescanInstrumentsRequested(e)
    End Sub


    ''' <summary>
    ''' Handler for user interface AT command requests.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>External methods that have registered for this event should ensure that in their event 
    ''' handler method that they only reference information that is contained within the event parameters and
    ''' not refer to, programatically, the method that raised the event to get that information.</remarks>
    Private Sub SendATCommandRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As SendAtCommandRequestedEventArgs)
        OnSendAtCommandRequested(e)
    End Sub

    ''' <summary>
    ''' Presents the user interface
    ''' </summary>
    '''<remarks></remarks>
    Public Sub Show()
        ' Display the user interface
        mMainForm.Show()
    End Sub


    ''' <summary>
    ''' Returns the main form
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property MainForm() As System.Windows.Forms.Form
        Get
            ' This returns the same object as GetMainForm, typed as a plain Form. Callers that
            ' need MainForm members must cast it.
            Return mMainForm
        End Get
    End Property


    ''' <summary>
    ''' Handler for updates to the test case loop counters.
    ''' </summary>
    ''' <param name="testCaseIndex">Test case index.</param>
    ''' <param name="loopCount">Updated loop counter value.</param>
    Private Sub TestCaseLoopCounterUpdatedEventHandlingMethod(ByVal sender As Object, ByVal testCaseIndex As Integer, ByVal loopCount As Integer)
        ' testCaseIndex and loopCount arrive as plain integers, not an EventArgs object. Neither
        ' is range-checked here, so an index outside the test plan is passed on as is.
        OnTestCaseLoopCounterUpdated(testCaseIndex, loopCount)
    End Sub

    Private Sub TestPlanAddTestCaseRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As EventArgs)
        OnTestPlanAddTestCaseRequested(e)
    End Sub

    Private Sub TestPlanDuplicateTestCaseRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As TestPlanDuplicateTestCaseRequestedEventArgs)
        OnTestPlanDuplicateTestCaseRequested(e)
    End Sub

    Private Sub TestPlanEditTestCaseRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As TestPlanEditTestCaseRequestedEventArgs)
        OnTestPlanEditTestCaseRequested(e)
    End Sub

    Private Sub TestPlanEditTestPlanRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As TestPlanEditTestPlanRequestedEventArgs)
        OnTestPlanEditTestPlanRequested(e)
    End Sub

    Private Sub TestPlanRemoveTestCaseRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As TestPlanRemoveTestCaseRequestedEventArgs)
        OnTestPlanRemoveTestCaseRequested(e)
    End Sub


    Private Sub TestSequenceExecutionStateChangeRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As TestSequenceExecutionStateChangeRequestedEventArgs)
        OnTestSequenceExecutionStateChangeRequested(e)
    End Sub

    ''' <summary>
    ''' Handles a request to change the pass-through calibration state.
    ''' </summary>
    Private Sub PassThroughCalibrationRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As EventArgs)
        ' The event arguments are discarded. The base method is called with no parameters, so
        ' anything the form puts in e never reaches listeners.
        OnPassThroughCalibrationRequested()
    End Sub

    Private Sub TestSetConfigurationUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As TestSetConfigurationUpdatedEventArgs)
        OnTestSetConfigurationUpdated(e)
    End Sub

    ''' <summary>
    ''' Handler for user interface LCD Contrast commands.
    ''' </summary>
    ''' <remarks>External methods that have registered for this event should ensure that in their event 
    ''' handler method that they only reference information that is contained within the event parameters and
    ''' not refer to, programatically, the method that raised the event to get that information.</remarks>
    Private Sub TestSetLcdContrastUpdateRequestedHandlingMethod(ByVal sender As Object, ByVal e As TestSetLcdContrastUpdateRequestedEventArgs)
        OnTestSetLcdContrastUpdateRequested(e)
    End Sub

    ''' <summary>
    ''' Handler for user interface monitor level updates.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>External methods that have registered for this event should ensure that in their event 
    ''' handler method that they only reference information that is contained within the event parameters and
    ''' not refer to, programatically, the method that raised the event to get that information.</remarks>
    Private Sub TestSetMonitorLevelUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As AudioLevelUpdatedEventArgs)
        OnTestSetMonitorLevelUpdated(e)
    End Sub

    ''' <summary>
    ''' Handler for user interface output level updates.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>External methods that have registered for this event should ensure that in their event 
    ''' handler method that they only reference information that is contained within the event parameters and
    ''' not refer to, programatically, the method that raised the event to get that information.</remarks>
    Private Sub TestSetOutputLevelUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As AudioLevelUpdatedEventArgs)
        OnTestSetOutputLevelUpdated(e)
    End Sub

    ''' <summary>
    ''' Handler for USB change notifications
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub USBDeviceChangeEventHandlingMethod(ByVal sender As Object, ByVal e As System.Windows.Forms.Message)
        ' System.Windows.Forms.Message is a structure, so e is a copy of the window message.
        ' Changes a listener makes to it, such as setting Result, do not reach the message the
        ' form itself is processing.
        OnUSBDeviceChange(e)
    End Sub

    Private Sub LogControlRequestedHandlingMethod(ByVal sender As Object, ByVal e As LogControlArgs)
        onLogControlRequested(e)
    End Sub

    ''' <summary>
    ''' Handler for start PESQ calibration requests.
    ''' </summary>
    ''' <remarks>External methods that have registered for this event should ensure that in their event 
    ''' handler method that they only reference information that is contained within the event parameters and
    ''' not refer to, programatically, the method that raised the event to get that information.</remarks>
    Private Sub StartAutomaticPesqCalibrationEventHandlingMethod(ByRef status As MT8855.StatusCode)
        ' status is ByRef, so the form that raised the event can read a value written into it
        ' after the call returns. That only works if the base method also declares status ByRef.
        ' With ByVal there, whatever it sets is lost at this layer.
        OnAutomaticPesqCalibrationStartRequested(status)
    End Sub

    Private Sub StartManualPesqCalibrationEventHandlingMethod(ByVal calVoltage As Single, ByRef status As MT8855.StatusCode)
        ' calVoltage is forwarded unchanged and not range-checked here. status follows the same
        ' ByRef rule as the automatic start handler: a result reaches the form only if the base
        ' method takes it ByRef.
        OnManualPesqCalibrationStartRequested(calVoltage, status)
    End Sub

    Private Sub SaveAutomaticPesqCalibrationEventHandlingMethod(ByVal filename As String, ByRef status As MT8855.StatusCode)
        ' filename is forwarded as given, with no check for Nothing or an empty string. status
        ' reaches the caller only through a ByRef parameter on the base method.
        OnAutomaticPesqCalibrationSaveRequested(filename, status)
    End Sub

    Private Sub SaveManualPesqCalibrationEventHandlingMethod(ByVal filename As String, ByRef status As MT8855.StatusCode)
        ' This has the same forwarding and ByRef status rule as the automatic save handler. Only
        ' the base method called differs, so the two must not be swapped.
        OnManualPesqCalibrationSaveRequested(filename, status)
    End Sub

    ''' <summary>
    ''' Enable one option
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub EnableOptionRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As EnableOptionRequestedEventArgs)
        OnEnableOptionRequested(e)
    End Sub

    ''' <summary>
    ''' Disable one option
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DisableOptionRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As DisableOptionRequestedEventArgs)
        OnDisableOptionRequested(e)
    End Sub


    Private Sub DisableAllOptionsRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As DisableAllOptionsRequestedEventArgs)
        OnDisableAllOptionsRequested(e)
    End Sub

    Private Sub CurrentEnabledOptionsRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As CurrentEnabledOptionsRequestedEventArgs)
        OnCurrentEnabledOptionsRequested(e)
    End Sub
#End Region 'Event Handling Methods

#Region "Interface Controls"
    ''' <summary>
    ''' Enables or disables the main form.
    ''' </summary>
    ''' <param name="enabled">Indicates whether the Main Form should be enabled or disabled</param>
    ''' <returns>None</returns>
    ''' <remarks></remarks>
    Public Sub UpdateUIState(ByVal enabled As Boolean)

        ' mMainForm is set only in the constructor, so after construction this check is always
        ' true for this class.
        If mMainForm IsNot Nothing Then
            mMainForm.UpdateUIState(enabled)
        End If

    End Sub

    ''' <summary>
    ''' Enables or disables the measurement controls.
    ''' </summary>
    Public Sub UpdateMeasurementControlState(ByVal enabled As Boolean)
        ' This method does not check mMainForm for Nothing, unlike UpdateUIState. It relies on the
        ' constructor having assigned the form. It is declared without Overrides, so only a
        ' UserInterface reference can reach it.
        mMainForm.UpdateMeasurementControlState(enabled)
    End Sub
#End Region 'Interface Controls

#Region "Update Methods"
    ''' <summary>
    ''' Method to remove all displayed measurement results.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub ClearMeasurementResults()

        ' None of these update methods use Invoke or any other thread marshalling. When they are
        ' called from a worker thread, the MainForm method being called must switch to the UI
        ' thread itself, as Windows Forms controls require.
        If Not IsNothing(mMainForm) Then
            mMainForm.ClearMeasurementResults()
        End If
    End Sub

    Public Overrides Sub CloseSplashScreen()
        ' The splash screen is owned and closed by the form. This class only passes the request
        ' on.
        If mMainForm IsNot Nothing Then
            mMainForm.CloseSplashScreen()
        End If
    End Sub

    Public Overrides Sub CloseWindows()
        If mMainForm IsNot Nothing Then
            mMainForm.CloseWindows()
        End If
    End Sub

    Public Overrides Sub DisplayAutoTestReport(ByVal xmlFilePath As String)
        If Not (IsNothing(mMainForm)) Then
            ' xmlFilePath is forwarded without checking that the file exists or that the string is
            ' non-empty.
            mMainForm.DisplayAutoTestReport(xmlFilePath)
        End If
    End Sub

    ''' <summary>
    ''' Displays error message to user interface.
    ''' </summary>
    ''' <param name="errorReference">User interface error reference.</param>
    ''' <param name="errorDescription">Error description.</param>
    ''' <param name="errorCorrectiveAction">Error corrective action.</param>
    ''' <remarks></remarks>
    Public Overrides Sub DisplayError(ByVal errorReference As String, ByVal errorDescription As String, ByVal errorCorrectiveAction As String)

        If Not IsNothing(mMainForm) Then
            ' All three strings go to the form unchanged. None of them is checked for Nothing
            ' here.
            mMainForm.DisplayError(errorReference, errorDescription, errorCorrectiveAction)
        End If

    End Sub

    ''' <summary>
    ''' Displays a message to the user.
    ''' </summary>
    ''' <param name="title">The title of the message to display.</param>
    ''' <param name="message">The message to display.</param>
    ''' <param name="buttons">The type of buttons to display</param>
    ''' <remarks></remarks>
    Public Overrides Function DisplayMessage(ByVal title As String, ByVal message As String, ByVal buttons As MessageBoxButtons) As DialogResult
        If Not IsNothing(mMainForm) Then
            ' The DialogResult the user picked in the form is returned to the caller.
            Return mMainForm.DisplayMessage(title, message, buttons)
        End If
    End Function

    ''' <summary>
    ''' Displays a message to the user.
    ''' </summary>
    ''' <param name="title">The title of the message to display.</param>
    ''' <param name="message">The message to display.</param>
    ''' <param name="buttons">The type of buttons to display</param>
    ''' <param name="icon">The type of icon to display</param>
    ''' <remarks></remarks>
    Public Overloads Function DisplayMessage(ByVal title As String, ByVal message As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult
        If Not IsNothing(mMainForm) Then
            ' This overload adds an icon and is declared with Overloads rather than Overrides. It
            ' is reachable only through a UserInterface reference, not a UserInterfaceBase one.
            Return mMainForm.DisplayMessage(title, message, buttons, icon)
        End If
    End Function

    Public Overrides Sub UpdateActiveTestSetList(ByVal testSetId As MT8855.ModelSerial, ByVal testsets As System.Collections.Generic.List(Of MT8855.ModelSerial))
        ' Update main window with active test set information
        If Not IsNothing(mMainForm) Then
            ' The base method's name differs from the form method it calls,
            ' UpdateActiveTestSetInformation. The list is passed as the same object, so if the
            ' form keeps it, later changes by the caller show up there as well.
            mMainForm.UpdateActiveTestSetInformation(testSetId, testsets)
        End If
    End Sub

    Public Overrides Sub UpdateActiveTestSet(ByVal testSet As MT8855.ModelSerial)
        ' Update main window with active test set information
        If Not IsNothing(mMainForm) Then
            ' Only the selected test set is sent here. The list of available test sets comes
            ' through UpdateActiveTestSetList.
            mMainForm.UpdateActiveTestSet(testSet)
        End If
    End Sub

    Public Overrides Sub UpdateActiveTestSetVersionInfo(ByVal versionInfo As TestSetVersionInfo)
        ' Update main window with active test set information
        If Not IsNothing(mMainForm) Then
            mMainForm.UpdateActiveTestSetVersionInfo(versionInfo)
        End If
    End Sub

    Public Overrides Sub UpdateAutoTestOutput(ByVal output As String)
        If Not IsNothing(mMainForm) Then
            ' output goes to the form as given. Whether it adds to or replaces the existing text
            ' is decided by the form. ClearAutoTestOutput is the explicit reset.
            mMainForm.UpdateAutoTestOutput(output)
        End If
    End Sub

    Public Overrides Sub ClearAutoTestOutput()
        If Not IsNothing(mMainForm) Then
            mMainForm.ClearAutoTestOutput()
        End If
    End Sub

    Public Overrides Sub UpdateBluetoothConfiguration(ByVal bluetoothConfiguration As UserInterfaceBase.BluetoothConfiguration)
        If Not IsNothing(mMainForm) Then
            mMainForm.UpdateBluetoothConfiguration(bluetoothConfiguration)
        End If
    End Sub

    Public Overrides Sub UpdateBluetoothConnectionHistory(ByVal bluetoothConnectionHistory As System.Collections.Generic.List(Of UserInterfaceBase.DutBluetoothInfo))
        If Not (IsNothing(mMainForm)) Then
            ' The history list object itself is handed to the form, not a copy made here.
            mMainForm.UpdateBluetoothConnectionHistory(bluetoothConnectionHistory)
        End If
    End Sub

    Public Overrides Sub UpdateBluetoothConnectionState(ByVal bluetoothConnectionState As MT8855.BluetoothConnectionState)
        If Not IsNothing(mMainForm) Then
            mMainForm.UpdateBluetoothConnectionState(bluetoothConnectionState)
        End If
    End Sub

    Public Overrides Sub DisplayBluetoothInquiryResults(ByVal bluetoothInquiryResults As System.Collections.Generic.List(Of UserInterfaceBase.DutBluetoothInfo), ByVal inquiryStatus As MT8855.BluetoothInquiryStatus)
        If Not IsNothing(mMainForm) Then
            ' The results list and the inquiry status travel together. The form receives both in
            ' one call, so it can tell a partial list from a completed inquiry.
            mMainForm.DisplayBluetoothInquiryResults(bluetoothInquiryResults, inquiryStatus)
        End If
    End Sub

    Public Overrides Sub ShowBluetoothInquiryResultsForm()
        If Not IsNothing(mMainForm) Then
            mMainForm.ShowBluetoothInquiryResultsForm()
        End If
    End Sub

    Public Overrides Sub UpdateBluetoothProfileConfiguration(ByVal bluetoothProfileConfiguration As UserInterfaceBase.BluetoothProfileConfiguration)
        If Not (IsNothing(mMainForm)) Then
            mMainForm.UpdateBluetoothProfileConfiguration(bluetoothProfileConfiguration)
        End If
    End Sub

    Public Overrides Sub UpdateBluetoothProfileSummary()
        ' There is no Nothing check on mMainForm here. The method relies on the constructor having
        ' assigned it.
        mMainForm.UpdateBluetoothProfileSummary()
    End Sub

    Public Overrides Sub UpdateCalibrationData(ByVal calibrationMode As MT8855.CalibrationMode, ByVal filePath As String, ByVal calibrationData As UserInterfaceBase.CalibrationData)

    End Sub

    Public Overrides Sub UpdateDatabasePath(ByVal filePath As String)

    End Sub

    Public Overrides Sub UpdateDatabaseQueryResults(ByVal DatabaseQueryResults As System.ComponentModel.BindingList(Of DatabaseReportHeader))
        ' The BindingList instance is passed on unchanged, and mMainForm is not checked for
        ' Nothing.
        mMainForm.UpdateDatabaseQueryResults(DatabaseQueryResults)
    End Sub

    Public Overrides Sub UpdateDutBluetoothInfo(ByVal dutBluetoothInfo As UserInterfaceBase.DutBluetoothInfo)
        If Not (IsNothing(mMainForm)) Then
            mMainForm.UpdateDutBluetoothInfo(dutBluetoothInfo)
        End If
    End Sub


    Public Overrides Sub UpdateFftMeasurementResults(ByVal fftMeasurementResult As UserInterfaceBase.FftMeasurementResult)
        ' Update the Spectral Output FFT measurement result.
        If Not (IsNothing(mMainForm)) Then
            ' This forwards the spectral output FFT result only. Other measurement types each have
            ' their own Update method below.
            mMainForm.UpdateFftMeasurementResults(fftMeasurementResult)
        End If
    End Sub

    Public Overrides Sub UpdateFilePaths(ByVal settingsFilePath As String, ByVal testPlanFilePath As String)
        If Not IsNothing(mMainForm) Then
            ' The settings file path and the test plan file path are always updated together in
            ' one call.
            mMainForm.UpdateFilePaths(settingsFilePath, testPlanFilePath)
        End If
    End Sub

    Public Overrides Sub UpdateFrequencyResponseMeasurementResults(ByVal frequencyResponseMeasurementResult As UserInterfaceBase.FrequencyResponseMeasurementResult)
        ' Update the Frequency Response Measurement measurement result.
        If Not IsNothing(mMainForm) Then
            ' This carries measured data. Reference data for the same measurement goes through
            ' UpdateFrequencyResponseMeasurementReference, which takes the same result type.
            mMainForm.UpdateFrequencyResponseMeasurementResults(frequencyResponseMeasurementResult)
        End If
    End Sub

    Public Overrides Sub UpdateFrequencyResponseMeasurementReference(ByVal frequencyResponseMeasurementReference As UserInterfaceBase.FrequencyResponseMeasurementResult)
        ' Update the Frequency Response Reference data.
        If Not IsNothing(mMainForm) Then
            ' The reference uses the FrequencyResponseMeasurementResult type but is shown as
            ' reference data. Do not route it through the measurement results method.
            mMainForm.UpdateFrequencyResponseMeasurementReference(frequencyResponseMeasurementReference)
        End If
    End Sub

    Public Overrides Sub UpdateMeasurementConfiguration(ByVal measurementConfiguration As UserInterfaceBase.MeasurementConfiguration, ByVal validateOnly As Boolean)
        If Not IsNothing(mMainForm) Then
            ' validateOnly is forwarded unchanged. What a validation-only update does is decided
            ' by the form.
            mMainForm.UpdateMeasurementConfiguration(measurementConfiguration, validateOnly)
        End If
    End Sub

    Public Sub UpdateApplicableMeasurements(applicableMeasurements As MT8855.ApplicableMeasurements)
        If Not IsNothing(mMainForm) Then
            ' This is declared without Overrides, so callers holding only a UserInterfaceBase
            ' reference cannot reach it.
            mMainForm.UpdateApplicableMeasurements(applicableMeasurements)
        End If
    End Sub

    Public Sub UpdatePassThroughCalibrationState(ByVal newState As Boolean)
        If Not IsNothing(mMainForm) Then
            ' Like UpdateApplicableMeasurements, this is reachable only through a UserInterface
            ' reference. A UserInterfaceBase reference cannot call it.
            mMainForm.UpdatePassThroughCalibrationState(newState)
        End If
    End Sub

    Public Overrides Sub UpdateMeasurementControlForm(ByVal measurementMode As UserInterfaceBase.MeasurementMode, ByVal executionState As MT8855.TestSequenceExecutionState, Optional ByVal UIDisabled As Boolean = False)
        If Not IsNothing(mMainForm) Then
            ' Callers that omit UIDisabled pass False, so the form always receives an explicit
            ' value for it.
            mMainForm.UpdateMeasurementControlForm(measurementMode, executionState, UIDisabled)
        End If
    End Sub

    Public Overrides Sub UpdateLevelMeasurementResult(ByVal levelMeasurementResult As UserInterfaceBase.LevelMeasurementResult)
        If Not IsNothing(mMainForm) Then
            mMainForm.UpdateLevelMeasurementResult(levelMeasurementResult)
        End If
    End Sub


    Public Overrides Sub UpdateThdPlusNMeasurementResult(ByVal thdPlusNMeasurementResult As UserInterfaceBase.ThdPlusNMeasurementResult)
        If Not IsNothing(mMainForm) Then
            mMainForm.UpdateThdPlusNMeasurementResult(thdPlusNMeasurementResult)
        End If
    End Sub

    Public Overrides Sub UpdateThdMeasurementResult(ByVal thdMeasurementResult As UserInterfaceBase.ThdMeasurementResult)
        If Not IsNothing(mMainForm) Then
            mMainForm.UpdateThdMeasurementResult(thdMeasurementResult)
        End If
    End Sub

    Public Overrides Sub UpdateSinadMeasurementResult(ByVal sinadMeasurementResult As UserInterfaceBase.SinadMeasurementResult)
        If Not IsNothing(mMainForm) Then
            mMainForm.UpdateSinadMeasurementResult(sinadMeasurementResult)
        End If
    End Sub

    Public Overrides Sub UpdateStereoPhaseMeasurementResult(ByVal stereoPhaseMeasurementResult As UserInterfaceBase.StereoPhaseMeasurementResult)
        If Not IsNothing(mMainForm) Then
            mMainForm.UpdateStereoPhaseMeasurementResult(stereoPhaseMeasurementResult)
        End If
    End Sub

    Public Overrides Sub UpdateStereoSeparationMeasurementResult(ByVal stereoSeparationMeasurementResult As UserInterfaceBase.StereoSeparationMeasurementResult)
        If Not IsNothing(mMainForm) Then
            mMainForm.UpdateStereoSeparationMeasurementResult(stereoSeparationMeasurementResult)
        End If
    End Sub

    Public Overrides Sub UpdatePesqMeasurementResult(ByVal pesqMeasurementResult As UserInterfaceBase.PesqMeasurementResult)
        If Not IsNothing(mMainForm) Then
            mMainForm.UpdatePesqMeasurementResult(pesqMeasurementResult)
        End If
    End Sub

    Public Overrides Sub UpdateTestPlanConfiguration(ByVal testPlanConfiguration As UserInterfaceBase.TestPlanConfiguration)
        If Not IsNothing(mMainForm) Then
            mMainForm.UpdateTestPlanConfiguration(testPlanConfiguration)
        End If
    End Sub

    Public Overrides Sub UpdateStatus(ByVal testSetState As UserInterfaceBase.TestSetState, ByVal audioState As UserInterfaceBase.AudioPathState, ByVal testSetProfileRole As UserInterfaceBase.MT8855ProfileRole, ByVal phantomPowerStatus As MT8855.PhantomPowerStatus)
        If Not IsNothing(mMainForm) Then
            ' All four status values go to the form in a single call, so the form never shows a
            ' partly updated status from this path.
            mMainForm.UpdateStatus(testSetState, audioState, testSetProfileRole, phantomPowerStatus)
        End If
    End Sub

    Public Overrides Sub UpdateTestSetConfiguration(ByVal testSetConfiguration As UserInterfaceBase.TestSetConfiguration)
        ' Update main window with active test set configuration information
        If Not IsNothing(mMainForm) Then
            mMainForm.UpdateTestSetConfiguration(testSetConfiguration)
        End If
    End Sub

    Public Overrides Sub UpdateThdPlusNvsFrequencyMeasurementResults(ByVal thdPlusNvsFrequencyMeasurementResult As UserInterfaceBase.ThdPlusNvsFrequencyMeasurementResult)
        If Not IsNothing(mMainForm) Then
            mMainForm.UpdateThdPlusNvsFrequencyMeasurementResults(thdPlusNvsFrequencyMeasurementResult)
        End If
    End Sub


    Public Overrides Sub UpdateThdPlusNvsLevelMeasurementResults(ByVal thdPlusNvsLevelMeasurementResult As UserInterfaceBase.ThdPlusNvsLevelMeasurementResult)
        If Not IsNothing(mMainForm) Then
            mMainForm.UpdateThdPlusNvsLevelMeasurementResults(thdPlusNvsLevelMeasurementResult)
        End If
    End Sub

    Public Overrides Sub UpdatePesqCalibrationResult(ByVal automaticCal As Boolean, ByVal calStatus As MT8855.PesqCalibrationStatus, ByVal levelDifference As Single)
        If mMainForm IsNot Nothing Then
            ' The base method's name differs from the form handler it calls,
            ' PesqCalibrationCompleteUpdateHandler. levelDifference is passed through without
            ' scaling.
            mMainForm.PesqCalibrationCompleteUpdateHandler(automaticCal, calStatus, levelDifference)
        End If
    End Sub

    ''' <summary>
    ''' Updates the attachment status for the current test set.
    ''' </summary>
    ''' <param name="testSetIsAttached">True if the test set is connected and false otherwise.</param>
    Public Overrides Sub UpdateTestSetAttachment(testSetIsAttached As Boolean)
        If Not IsNothing(mMainForm) Then
            mMainForm.UpdateTestSetAttachment(testSetIsAttached)
        End If
    End Sub

    Public Overrides Sub DebugLogFormUpdate(ByVal DebugLogStatus As DebugLogStatusStruct)
        If Not IsNothing(mMainForm) Then
            ' The base method DebugLogFormUpdate maps to the form's UpdateDebugLogForm. Keep this
            ' mapping if either one is renamed.
            mMainForm.UpdateDebugLogForm(DebugLogStatus)
        End If
    End Sub
#End Region 'Update Methods

#Region "Display Wait Message"
    ''' <summary>
    ''' Method to display a wait message for the user.
    ''' </summary>
    ''' <param name="txt">Message displayed to user.</param>
    Public Sub DisplayWaitMessage(ByVal txt As String)
        ' There is no Nothing check on mMainForm, and the text is not validated here.
        mMainForm.DisplayWaitMessage(txt)
    End Sub

    ''' <summary>
    ''' Method to remove a wait message displayed to the user.
    ''' </summary>
    Public Sub RemoveWaitMessage()
        ' This removes the message shown by DisplayWaitMessage. The form decides what happens if
        ' none is showing.
        mMainForm.RemoveWaitMessage()
    End Sub
#End Region 'Display Wait Message

End Class
