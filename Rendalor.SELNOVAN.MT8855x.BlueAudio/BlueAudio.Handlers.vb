Partial Public Class BlueAudio

    '''<summary>
    '''Routes the events of the test sets (re-raised by the container for the active set) to the MT8855A event dispatcher.
    '''</summary>
    Private Sub AddTestSetHandlers()
        ' Wait-message requests are the only test-set event in this method handled by BlueAudio's
        ' own method. Every other event here goes to the mMT8855AEvents dispatcher.
        AddHandler mTestSetContainer.DisplayWaitMessageRequest, AddressOf DisplayWaitMessageEventHandlingMethod
        ' Each AddressOf binds to whatever object mMT8855AEvents holds at this moment, so it and
        ' mTestSetContainer must already be assigned. If mMT8855AEvents is replaced later, these
        ' subscriptions still call the old object.
        AddHandler mTestSetContainer.ApplicableMeasurementsChanged, AddressOf mMT8855AEvents.ApplicableMeasurementsChangedEventHandlingMethod
        AddHandler mTestSetContainer.BluetoothConnectionUpdate, AddressOf mMT8855AEvents.BluetoothConnectionUpdateEventHandlingMethod
        AddHandler mTestSetContainer.BluetoothInquiryUpdate, AddressOf mMT8855AEvents.BluetoothInquiryUpdateEventHandlingMethod
        AddHandler mTestSetContainer.DutBluetoothInfoUpdate, AddressOf mMT8855AEvents.DutBluetoothInfoUpdateEventHandlingMethod
        AddHandler mTestSetContainer.DutInitiatedConnectionRequest, AddressOf mMT8855AEvents.DutInitiatedConnectionRequestEventHandlingMethod
        ' The result-updated events are wired one per measurement kind. A new measurement result
        ' event reaches the dispatcher only once it has its own AddHandler line here.
        AddHandler mTestSetContainer.FFTMeasurementResultUpdated, AddressOf mMT8855AEvents.FFTMeasurementResultUpdateEventHandlingMethod
        AddHandler mTestSetContainer.LevelMeasurementResultUpdated, AddressOf mMT8855AEvents.LevelMeasurementResultUpdatedEventHandlingMethod
        ' Start and stop notifications are forwarded separately from the results, so the
        ' dispatcher receives them as distinct events.
        AddHandler mTestSetContainer.MeasurementsStarted, AddressOf mMT8855AEvents.MeasurementsStartedEventHandlingMethod
        AddHandler mTestSetContainer.MeasurementsStopped, AddressOf mMT8855AEvents.MeasurementsStoppedEventHandlingMethod
        AddHandler mTestSetContainer.ThdPlusNMeasurementResultUpdated, AddressOf mMT8855AEvents.ThdPlusNMeasurementResultUpdatedEventHandlingMethod
        AddHandler mTestSetContainer.ThdMeasurementResultUpdated, AddressOf mMT8855AEvents.ThdMeasurementResultUpdatedEventHandlingMethod
        AddHandler mTestSetContainer.SinadMeasurementResultUpdated, AddressOf mMT8855AEvents.SinadMeasurementResultUpdatedEventHandlingMethod
        AddHandler mTestSetContainer.StereoPhaseMeasurementResultUpdated, AddressOf mMT8855AEvents.StereoPhaseMeasurementResultUpdatedEventHandlingMethod
        AddHandler mTestSetContainer.StereoSeparationMeasurementResultUpdated, AddressOf mMT8855AEvents.StereoSeparationMeasurementResultUpdatedEventHandlingMethod
        AddHandler mTestSetContainer.PesqMeasurementResultUpdated, AddressOf mMT8855AEvents.PesqMeasurementResultUpdatedEventHandlingMethod
        AddHandler mTestSetContainer.THDPlusNvsFrequencyMeasurementResultUpdated, AddressOf mMT8855AEvents.THDPlusNvsFrequencyMeasurementResultUpdatedEventHandlingMethod
        AddHandler mTestSetContainer.THDPlusNvsLevelMeasurementResultUpdated, AddressOf mMT8855AEvents.THDPlusNvsLevelMeasurementResultUpdatedEventHandlingMethod
        AddHandler mTestSetContainer.FrequencyResponseMeasurementResultUpdated, AddressOf mMT8855AEvents.FrequencyResponseMeasurementResultUpdatedEventHandlingMethod
        AddHandler mTestSetContainer.PesqCalibrationComplete, AddressOf mMT8855AEvents.PesqCalibrationCompleteEventHandlingMethod
        ' The event and handler names differ slightly here, but this subscription forwards
        ' communication failures like the others.
        AddHandler mTestSetContainer.TestSetCommunicationFailure, AddressOf mMT8855AEvents.TestSetCommsFailureEventHandlingMethod
        ' Nothing in this method removes a handler first. Calling AddTestSetHandlers a second time
        ' would attach every handler again, and each event would then be handled twice.
        AddHandler mTestSetContainer.TestSetStatusReport, AddressOf mMT8855AEvents.TestSetStatusReportEventHandlingMethod
    End Sub

    '''<summary>
    '''Routes the configuration changes made in the user interface to the configuration event dispatcher.
    '''</summary>
    Private Sub AddUIConfigHandlers()
        ' Configuration edits from the screen go to mConfigEvents, which must be assigned before
        ' this runs. As with the test-set wiring, the delegates bind to the mUserInterface and
        ' mConfigEvents objects current at this point.
        AddHandler mUserInterface.DutSpeakerLevelUpdated, AddressOf mConfigEvents.DutSpeakerLevelUpdatedEventHandlingMethod
        AddHandler mUserInterface.DutMicrophoneLevelUpdated, AddressOf mConfigEvents.DutMicrophoneLevelUpdatedEventHandlingMethod
        AddHandler mUserInterface.BluetoothConfigurationUpdated, AddressOf mConfigEvents.BluetoothConfigurationUpdatedEventHandlingMethod
        AddHandler mUserInterface.BluetoothConnectionEnableUpdated, AddressOf mConfigEvents.BluetoothConnectionEnableUpdatedEventHandlingMethod
        AddHandler mUserInterface.SystemModeUpdated, AddressOf mConfigEvents.SystemModeUpdatedEventHandlingMethod
        AddHandler mUserInterface.BluetoothProfileConfigurationUpdated, AddressOf mConfigEvents.BluetoothProfileConfigurationUpdatedEventHandlingMethod
        AddHandler mUserInterface.MeasurementConfigurationUpdated, AddressOf mConfigEvents.MeasurementConfigurationUpdatedEventHandlingMethod
        AddHandler mUserInterface.TestSetConfigurationUpdated, AddressOf mConfigEvents.TestSetConfigurationUpdatedEventHandlingMethod
        AddHandler mUserInterface.TestSetLcdContrastUpdateRequested, AddressOf mConfigEvents.TestSetLcdContrastUpdateRequestedEventHandlingMethod
        AddHandler mUserInterface.TestSetMonitorLevelUpdated, AddressOf mConfigEvents.TestSetMonitorLevelUpdatedEventHandlingMethod
        ' No handler here is detached beforehand. Calling AddUIConfigHandlers again would
        ' duplicate each subscription, so every configuration change would be processed twice.
        AddHandler mUserInterface.TestSetOutputLevelUpdated, AddressOf mConfigEvents.TestSetOutputLevelUpdatedEventHandlingMethod
    End Sub

End Class
