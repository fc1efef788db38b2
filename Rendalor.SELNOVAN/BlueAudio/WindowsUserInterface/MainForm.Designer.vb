Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Private mLoadComplete As Boolean = False
    Private mWaitTxt As String = ""
    Private mFftFormVisibleState As Boolean = True
    Private mFreqRespFormVisibleState As Boolean = True
    Private mTHDNvsFreqFormVisibleState As Boolean = True
    Private mTHDNvsLevelFormVisibleState As Boolean = True
    Private mNumericFormVisibleState As Boolean = True
    Private mAudioFormVisibleState As Boolean = False
    Private mBluetoothConnectionState As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.BluetoothConnectionState = Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.BluetoothConnectionState.Disconnected
    Private mBluetoothPassThroughIsCalibrated As Boolean = False

    Public Event ActiveTestSetChangedUpdated As ActiveTestSetChangedUpdatedEventHandler
    Public Event AutomatedCalibrationStartRequested As AutomatedCalibrationStartRequestedEventHandler
    Public Event AutomatedCalibrationStopRequested As AutomatedCalibrationStopRequestedEventHandler
    Public Event DatabaseDisplayReport As DatabaseDisplayReportEventHandler

    Public Sub New(ByVal versionInfo As String)
        MyBase.New()
        Dim c As New LogControlArgs()
        mSplashScreen = New SplashForm()
        mSplashScreen.Show()
        mSplashScreen.Refresh()
        InitializeComponent()
        mDialogConfigRequired = True
        mGeneralDialogUpdateAllowed = False
        mAudioLevelUpdate = False
        mBlueAudioVersionInfo = versionInfo

        mMeasurementControlForm = New MeasurementControlForm(Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase.MeasurementMode.Continuous)
        mMeasurementControlForm.MdiParent = Me
        mMeasurementControlForm.Visible = True
        AddHandler mMeasurementControlForm.FormClosing, AddressOf HandleChildWindowClosure
        AddHandler mMeasurementControlForm.AutomatedCalibrationStartRequested, AddressOf AutomatedCalibrationStartRequestedEventHandlingMethod
        AddHandler mMeasurementControlForm.AutomatedCalibrationStopRequested, AddressOf AutomatedCalibrationStopRequestedEventHandlingMethod
        AddHandler mMeasurementControlForm.BluetoothConfigurationUpdated, AddressOf BluetoothConfigurationUpdatedEventHandlingMethod
        AddHandler mMeasurementControlForm.BluetoothConnectionEnableUpdated, AddressOf BluetoothConnectionEnableUpdatedEventHandlingMethod
        AddHandler mMeasurementControlForm.SystemModeUpdated, AddressOf SystemModeUpdatedEventHandlingMethod
        AddHandler mMeasurementControlForm.BluetoothConnectionRequested, AddressOf BluetoothConnectionRequestedEventHandlingMethod
        AddHandler mMeasurementControlForm.BluetoothConnectionHistoryRequested, AddressOf BluetoothConnectionHistoryRequestedEventHandlingMethod
        AddHandler mMeasurementControlForm.BluetoothDisconnectionRequested, AddressOf BluetoothDisconnectionRequestedEventHandlingMethod
        AddHandler mMeasurementControlForm.BluetoothInquiryRequested, AddressOf BluetoothInquiryRequestedEventHandlingMethod
        AddHandler mMeasurementControlForm.BluetoothProfileConfigurationUpdated, AddressOf BluetoothProfileConfigurationUpdatedEventHandlingMethod
        AddHandler mMeasurementControlForm.CalibrationDataRequested, AddressOf CalibrationDataRequestedEventHandlingMethod
        AddHandler mMeasurementControlForm.CalibrationDataUpdated, AddressOf CalibrationDataUpdatedEventHandlingMethod
        AddHandler mMeasurementControlForm.MeasurementConfigurationUpdated, AddressOf MeasurementConfigurationUpdatedEventHandlingMethod
        AddHandler mMeasurementControlForm.PesqCalibrationRunRequested, AddressOf PesqCalibrationRunRequestedHandler
        AddHandler mMeasurementControlForm.MeasurementModeChangeRequested, AddressOf MeasurementModeChangeRequestedEventHandlingMethod
        AddHandler mMeasurementControlForm.TestCaseLoopCounterUpdated, AddressOf TestCaseLoopCounterUpdatedEventHandlingMethod
        AddHandler mMeasurementControlForm.TestPlanAddTestCaseRequested, AddressOf TestPlanAddTestCaseRequestedEventHandlingMethod
        AddHandler mMeasurementControlForm.TestPlanDuplicateTestCaseRequested, AddressOf TestPlanDuplicateTestCaseRequestedEventHandlingMethod
        AddHandler mMeasurementControlForm.TestPlanEditTestCaseRequested, AddressOf TestPlanEditTestCaseRequestedEventHandlingMethod
        AddHandler mMeasurementControlForm.TestPlanEditTestPlanRequested, AddressOf TestPlanEditTestPlanRequestedEventHandlingMethod
        AddHandler mMeasurementControlForm.TestPlanRemoveTestCaseRequested, AddressOf TestPlanRemoveTestCaseRequestedEventHandlingMethod
        AddHandler mMeasurementControlForm.SendAtCommandRequested, AddressOf SendATCommandRequestedEventHandlingMethod
        AddHandler mMeasurementControlForm.TestSequenceExecutionStateChangeRequested, AddressOf TestSequenceExecutionStateChangeRequestedEventHandlingMethod
        AddHandler mMeasurementControlForm.PassThroughCalibrationRequested, AddressOf PassThroughCalibrationRequestedEventHandlingMethod
        AddHandler mMeasurementControlForm.TestSetConfigurationUpdated, AddressOf TestSetConfigurationUpdatedEventHandlingMethod
        AddHandler mMeasurementControlForm.VisibleChanged, AddressOf WindowVisibleChangedEventHandler
        AddHandler mMeasurementControlForm.DatabaseDisplayReport, AddressOf DatabaseDisplayReportEventHandlingMethod

        mFrequencyResponseMeasurementResultForm = New GraphicalMeasurementResultForm(GraphicalMeasurementResultForm.DataMode.FrequencyResponse, mFrequencyResponseMeasurementResultFormTitle)
        mFrequencyResponseMeasurementResultForm.MdiParent = Me
        AddHandler mFrequencyResponseMeasurementResultForm.FormClosing, AddressOf HandleChildWindowClosure
        AddHandler mFrequencyResponseMeasurementResultForm.MeasurementResultDataFileSaveRequested, AddressOf FrequencyResponseMeasurementResultDataFileSaveRequestedEventHandlingMethod
        AddHandler mFrequencyResponseMeasurementResultForm.MeasurementReferenceDataFileSaveRequested, AddressOf FrequencyResponseMeasurementReferenceDataFileSaveRequestedEventHandlingMethod
        AddHandler mFrequencyResponseMeasurementResultForm.SpeakerCalDataFileSaveRequested, AddressOf SpeakerCalDataFileSaveRequestedEventHandlingMethod
        AddHandler mFrequencyResponseMeasurementResultForm.ReferenceDataFileLoadRequested, AddressOf FrequencyResponseMeasurementReferenceDataFileLoadRequestedEventHandlingMethod
        AddHandler mFrequencyResponseMeasurementResultForm.VisibleChanged, AddressOf WindowVisibleChangedEventHandler

        mFFTMeasurementResultForm = New GraphicalMeasurementResultForm(GraphicalMeasurementResultForm.DataMode.FFT, mFFTMeasurementResultFormTitle)
        mFFTMeasurementResultForm.MdiParent = Me
        AddHandler mFFTMeasurementResultForm.FormClosing, AddressOf HandleChildWindowClosure
        AddHandler mFFTMeasurementResultForm.MeasurementResultDataFileSaveRequested, AddressOf FftMeasurementResultDataFileSaveRequestedEventHandlingMethod
        AddHandler mFFTMeasurementResultForm.VisibleChanged, AddressOf WindowVisibleChangedEventHandler

        mThdPlusNvsLevelMeasurementResultForm = New GraphicalMeasurementResultForm(GraphicalMeasurementResultForm.DataMode.ThdPlusNvsLevel, mThdPlusNvsLevelMeasurementResultFormTitle)
        mThdPlusNvsLevelMeasurementResultForm.MdiParent = Me
        AddHandler mThdPlusNvsLevelMeasurementResultForm.FormClosing, AddressOf HandleChildWindowClosure
        AddHandler mThdPlusNvsLevelMeasurementResultForm.MeasurementResultDataFileSaveRequested, AddressOf ThdPlusNvsLevelMeasurementResultDataFileSaveRequestedEventHandlingMethod
        AddHandler mThdPlusNvsLevelMeasurementResultForm.VisibleChanged, AddressOf WindowVisibleChangedEventHandler

        mThdPlusNvsFrequencyMeasurementResultForm = New GraphicalMeasurementResultForm(GraphicalMeasurementResultForm.DataMode.ThdPlusNvsFrequency, mThdPlusNvsFrequencyMeasurementResultFormTitle)
        mThdPlusNvsFrequencyMeasurementResultForm.MdiParent = Me
        AddHandler mThdPlusNvsFrequencyMeasurementResultForm.FormClosing, AddressOf HandleChildWindowClosure
        AddHandler mThdPlusNvsFrequencyMeasurementResultForm.MeasurementResultDataFileSaveRequested, AddressOf ThdPlusNvsFrequencyMeasurementResultDataFileSaveRequestedEventHandlingMethod
        AddHandler mThdPlusNvsFrequencyMeasurementResultForm.VisibleChanged, AddressOf WindowVisibleChangedEventHandler

        mNumericMeasurementResultsForm = New NumericResultsForm()
        mNumericMeasurementResultsForm.MdiParent = Me
        AddHandler mNumericMeasurementResultsForm.FormClosing, AddressOf HandleChildWindowClosure
        AddHandler mNumericMeasurementResultsForm.VisibleChanged, AddressOf WindowVisibleChangedEventHandler
        mNumericMeasurementResultsForm.Text = mNumericMeasurementResultsFormTitle

        mBluetoothInquiryResultsForm = New DutBluetoothInfoListDisplayForm(mBluetoothInquiryResultsFormTitle, New List(Of Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase.DutBluetoothInfo)())
        mBluetoothInquiryResultsForm.StartPosition = FormStartPosition.CenterParent
        AddHandler mBluetoothInquiryResultsForm.BluetoothConnectionRequested, AddressOf BluetoothConnectionRequestedEventHandlingMethod
        AddHandler mBluetoothInquiryResultsForm.BluetoothInquiryCancelRequested, AddressOf BluetoothInquiryCancelRequestedEventHandlingMethod

        mAudioLevelsForm = New AudioLevelsForm()
        AddHandler mAudioLevelsForm.FormClosing, AddressOf HandleChildWindowClosure
        AddHandler mAudioLevelsForm.VisibleChanged, AddressOf WindowVisibleChangedEventHandler
        AddHandler mAudioLevelsForm.DutMicrophoneLevelUpdated, AddressOf DutMicrophoneLevelUpdatedEventHandlingMethod
        AddHandler mAudioLevelsForm.DutSpeakerLevelUpdated, AddressOf DutSpeakerLevelUpdatedEventHandlingMethod
        AddHandler mAudioLevelsForm.TestSetMonitorLevelUpdated, AddressOf TestSetMonitorLevelUpdatedEventHandlingMethod
        AddHandler mAudioLevelsForm.TestSetOutputLevelUpdated, AddressOf TestSetOutputLevelUpdatedEventHandlingMethod
        mAudioLevelsForm.TopMost = True
        mAudioLevelsForm.MdiParent = Me

        mAutoTestOutputForm = New AutoTestOutputForm()
        mAutoTestOutputForm.MdiParent = Me
        mAutoTestOutputForm.Visible = False

        PassThroughModePanel.Visible = False
        InitDatabaseQuery()

        If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\MT8855A Firmware Loader.exe") Then
            MT8855AFirmwareUpdateToolStripMenuItem.Enabled = True
        Else
            MT8855AFirmwareUpdateToolStripMenuItem.Enabled = False
        End If

        FileNewToolStripMenuItem.Enabled = False
        FileOpenAutoTestToolStripMenuItem.Enabled = Not mMeasurementControlForm.PassThroughEnabled
    End Sub
End Class
