' Routes events from an MT8855 test set to either the manual-test handler object or the
' automatic-test object, depending on the measurement mode last assigned. Every routing method
' follows one pattern: the current mode is read when the event arrives, and Manual forwards the
' test set and event data unchanged to the matching method of the manual handler. Auto either
' forwards to the automatic-test object or drops the event. Only the Bluetooth connection update,
' measurements-started and applicable-measurements-changed events reach the automatic side, and a
' mode matching neither case is ignored.
Option Strict On
Option Explicit On

Imports Rendalor.SELNOVAN.MT8855x.BlueAudio.AutoTest

Public Class MT8855AEventDispatcher
#Region "Member Variables"

    ''' <summary>
    ''' Receives only the three event kinds that automatic testing handles.
    ''' </summary>
    Private mAutoTest As MainAutoTest
    ''' <summary>
    ''' Receives every routed event while the mode is Manual.
    ''' </summary>
    Private mManualTest As ManualTestMT8855AEvents
    ''' <summary>
    ''' Not set by the constructor, so it holds the enum's default value until the MeasurementMode
    ''' property is assigned.
    ''' </summary>
    Private mMeasurementMode As UserInterfaceBase.MeasurementMode

#End Region

#Region "Constructor"
    ''' <summary>
    ''' Stores the two targets as given. No test set events are subscribed here, so the public
    ''' methods below run only when the caller wires the test set's events to them.
    ''' </summary>
    Public Sub New(ByVal autoTestObj As MainAutoTest, _
                   ByVal manualTestObj As ManualTestMT8855AEvents)
        mAutoTest = autoTestObj
        mManualTest = manualTestObj
    End Sub
#End Region

#Region "Public Interface"

    ''' <summary>
    ''' Each routing method reads the backing field per call, so a new mode applies from the next
    ''' event onward.
    ''' </summary>
    Public Property MeasurementMode() As UserInterfaceBase.MeasurementMode
        Get
            Return mMeasurementMode
        End Get
        Set(ByVal value As UserInterfaceBase.MeasurementMode)
            mMeasurementMode = value
        End Set
        'Implies the Manual measurement mode (previously "Classic")
        'and the Auto measurement mode
    End Property

#End Region

#Region "Private Methods"

    'Bluetooth Audio Events
    'Handling BluetoothInquiryUpdate Event - Manual only
    Public Sub BluetoothInquiryUpdateEventHandlingMethod(ByVal testSet As TestSet.MT8855, ByVal e As TestSet.BluetoothInquiryUpdateEventArgs)
        ' Inquiry updates are passed on only in Manual. The Auto branch is empty, so automatic
        ' runs get no inquiry results through this dispatcher.
        Select Case mMeasurementMode
            Case UserInterfaceBase.MeasurementMode.Manual
                mManualTest.BluetoothInquiryUpdateEventHandlingMethod(testSet, e)

            Case UserInterfaceBase.MeasurementMode.Auto
                'Do nothing

        End Select
    End Sub

    'Handling BluetoothConnectionUpdate Event
    Public Sub BluetoothConnectionUpdateEventHandlingMethod(ByVal testset As TestSet.MT8855, ByVal e As TestSet.BluetoothConnectionUpdateEventArgs)
        ' One of the events that automatic testing does receive: both branches forward the same
        ' test set and arguments to a method of the same name.
        Select Case mMeasurementMode

            Case UserInterfaceBase.MeasurementMode.Manual
                mManualTest.BluetoothConnectionUpdateEventHandlingMethod(testset, e)

            Case UserInterfaceBase.MeasurementMode.Auto
                mAutoTest.BluetoothConnectionUpdateEventHandlingMethod(testset, e)
        End Select
    End Sub

    'Handling DUTBluetoothInfoUpdate Event - Manual only
    Public Sub DutBluetoothInfoUpdateEventHandlingMethod(ByVal testset As TestSet.MT8855, ByVal e As TestSet.DutBluetoothInfoUpdateEventArgs)
        ' Device information updates go to the manual handler only.
        Select Case mMeasurementMode
            Case UserInterfaceBase.MeasurementMode.Manual
                mManualTest.DutBluetoothInfoUpdateEventHandlingMethod(testset, e)

            Case UserInterfaceBase.MeasurementMode.Auto
                'Do nothing
        End Select
    End Sub

    'Handling DutInitiatedConnectionRequest Event - Manual only
    Public Sub DutInitiatedConnectionRequestEventHandlingMethod(ByVal testset As TestSet.MT8855, ByVal e As TestSet.DutInitiatedConnectionRequestEventArgs)
        ' A connection request started by the device is passed on only in Manual; in Auto nothing
        ' here responds to it.
        Select Case mMeasurementMode
            Case UserInterfaceBase.MeasurementMode.Manual
                mManualTest.DutInitiatedConnectionRequestEventHandlingMethod(testset, e)

            Case UserInterfaceBase.MeasurementMode.Auto
                'Do nothing

        End Select
    End Sub

    'Measurement events
    'Handling MeasurementsStarted Event
    Public Sub MeasurementsStartedEventHandlingMethod(ByVal testset As TestSet.MT8855)
        ' Carries no event arguments, only the test set, and is delivered in both modes.
        Select Case mMeasurementMode

            Case UserInterfaceBase.MeasurementMode.Manual
                mManualTest.MeasurementsStartedEventHandlingMethod(testset)

            Case UserInterfaceBase.MeasurementMode.Auto
                mAutoTest.MeasurementsStartedEventHandlingMethod(testset)
        End Select
    End Sub

    'Handling MeasurementsStopped Event - Manual only
    Public Sub MeasurementsStoppedEventHandlingMethod(ByVal testset As TestSet.MT8855)
        ' The automatic-test object gets the start event above but not this stop event; only the
        ' manual handler sees it.
        Select Case mMeasurementMode
            Case UserInterfaceBase.MeasurementMode.Manual
                mManualTest.MeasurementsStoppedEventHandlingMethod(testset)

            Case UserInterfaceBase.MeasurementMode.Auto
                'Do nothing
        End Select
    End Sub

    'Level Measurement Events
    'Handling LevelMeasurementResultUpdated Event - Manual only
    Public Sub LevelMeasurementResultUpdatedEventHandlingMethod(ByVal testset As TestSet.MT8855, ByVal e As EventArgs)
        ' Like the other result updates below, this passes plain EventArgs through untouched and
        ' is dropped in Auto.
        Select Case mMeasurementMode
            Case UserInterfaceBase.MeasurementMode.Manual
                mManualTest.LevelMeasurementResultUpdatedEventHandlingMethod(testset, e)

            Case UserInterfaceBase.MeasurementMode.Auto
                'Do nothing
        End Select
    End Sub

    'Spectrum Analyzer Measurement Events
    'Handling FFTMeasurementResultUpdate Event - Manual only
    Public Sub FFTMeasurementResultUpdateEventHandlingMethod(ByVal testset As TestSet.MT8855, ByVal e As EventArgs)
        ' Spectrum result updates reach the manual handler only.
        Select Case mMeasurementMode
            Case UserInterfaceBase.MeasurementMode.Manual
                mManualTest.FFTMeasurementResultUpdateEventHandlingMethod(testset, e)


            Case UserInterfaceBase.MeasurementMode.Auto
                'Do nothing
        End Select
    End Sub

    'Handling FrequencyResponse Event - Manual only
    Public Sub FrequencyResponseMeasurementResultUpdatedEventHandlingMethod(ByVal testset As TestSet.MT8855, ByVal e As EventArgs)
        ' Frequency response results reach the manual handler only.
        Select Case mMeasurementMode
            Case UserInterfaceBase.MeasurementMode.Manual
                mManualTest.FrequencyResponseMeasurementResultUpdatedEventHandlingMethod(testset, e)

            Case UserInterfaceBase.MeasurementMode.Auto
                'Do nothing
        End Select
    End Sub

    'Harmonic Measurement Events
    'Handling ThdPlusN Event - Manual only
    Public Sub ThdPlusNMeasurementResultUpdatedEventHandlingMethod(ByVal testset As TestSet.MT8855, ByVal e As EventArgs)
        ' THD+N results are forwarded only in Manual, with the arguments passed through unchanged.
        Select Case mMeasurementMode

            Case UserInterfaceBase.MeasurementMode.Manual
                mManualTest.ThdPlusNMeasurementResultUpdatedEventHandlingMethod(testset, e)

            Case UserInterfaceBase.MeasurementMode.Auto
                'Do nothing
        End Select
    End Sub

    'Handling Thd Event - Manual only
    Public Sub ThdMeasurementResultUpdatedEventHandlingMethod(ByVal testset As TestSet.MT8855, ByVal e As EventArgs)
        ' THD results are forwarded only in Manual.
        Select Case mMeasurementMode
            Case UserInterfaceBase.MeasurementMode.Manual
                mManualTest.ThdMeasurementResultUpdatedEventHandlingMethod(testset, e)

            Case UserInterfaceBase.MeasurementMode.Auto
                'Do nothing
        End Select
    End Sub

    'Handling Sinad Event - Manual only
    Public Sub SinadMeasurementResultUpdatedEventHandlingMethod(ByVal testset As TestSet.MT8855, ByVal e As EventArgs)
        ' SINAD results are forwarded only in Manual.
        Select Case mMeasurementMode
            Case UserInterfaceBase.MeasurementMode.Manual
                mManualTest.SinadMeasurementResultUpdatedEventHandlingMethod(testset, e)

            Case UserInterfaceBase.MeasurementMode.Auto
                'Do nothing
        End Select
    End Sub

    'Stereo Measurement Events
    ' Handling Stereo Phase and Stereo Separation events - Manual Only
    'Stereo Phase
    Public Sub StereoPhaseMeasurementResultUpdatedEventHandlingMethod(ByVal testset As TestSet.MT8855, ByVal e As EventArgs)
        ' Stereo phase results are forwarded only in Manual.
        Select Case mMeasurementMode
            Case UserInterfaceBase.MeasurementMode.Manual
                mManualTest.StereoPhaseMeasurementResultUpdatedEventHandlingMethod(testset, e)

            Case UserInterfaceBase.MeasurementMode.Auto
                'Do nothing
        End Select
    End Sub

    'Stereo Separation
    Public Sub StereoSeparationMeasurementResultUpdatedEventHandlingMethod(ByVal testset As TestSet.MT8855, ByVal e As EventArgs)
        ' Stereo separation results are forwarded only in Manual.
        Select Case mMeasurementMode
            Case UserInterfaceBase.MeasurementMode.Manual
                mManualTest.StereoSeparationMeasurementResultUpdatedEventHandlingMethod(testset, e)

            Case UserInterfaceBase.MeasurementMode.Auto
                'Do nothing
        End Select
    End Sub

    'Perceptual Measurement Events
    ' Handling Pesq event - Manual Only
    Public Sub PesqMeasurementResultUpdatedEventHandlingMethod(ByVal testset As TestSet.MT8855, ByVal e As EventArgs)
        ' PESQ results are forwarded only in Manual.
        Select Case mMeasurementMode
            Case UserInterfaceBase.MeasurementMode.Manual
                mManualTest.PesqMeasurementResultUpdatedEventHandlingMethod(testset, e)

            Case UserInterfaceBase.MeasurementMode.Auto
                'Do nothing

        End Select
    End Sub

    'Event measurements
    'Handling Nvs Frequency Event - Manual only
    Public Sub THDPlusNvsFrequencyMeasurementResultUpdatedEventHandlingMethod(ByVal testset As TestSet.MT8855, ByVal e As EventArgs)
        ' THD+N-versus-frequency results are forwarded only in Manual.
        Select Case mMeasurementMode
            Case UserInterfaceBase.MeasurementMode.Manual
                mManualTest.THDPlusNvsFrequencyMeasurementResultUpdatedEventHandlingMethod(testset, e)

            Case UserInterfaceBase.MeasurementMode.Auto
                'Do nothing
        End Select
    End Sub

    'Handling Nvs Level Event - Manual only
    Public Sub THDPlusNvsLevelMeasurementResultUpdatedEventHandlingMethod(ByVal testset As TestSet.MT8855, ByVal e As EventArgs)
        ' THD+N-versus-level results are forwarded only in Manual.
        Select Case mMeasurementMode
            Case UserInterfaceBase.MeasurementMode.Manual
                mManualTest.THDPlusNvsLevelMeasurementResultUpdatedEventHandlingMethod(testset, e)

            Case UserInterfaceBase.MeasurementMode.Auto
                'Do nothing
        End Select
    End Sub

    'Handling Pesq Calibration Complete Event
    Public Sub PesqCalibrationCompleteEventHandlingMethod(ByVal testset As TestSet.MT8855, ByVal automaticCalibration As Boolean)
        ' Forwarded to a handler whose name differs from the event's
        ' (PesqCalibrationCompletedHandler), with the automaticCalibration flag passed through
        ' unchanged. Auto ignores this event.
        Select Case mMeasurementMode
            Case UserInterfaceBase.MeasurementMode.Manual
                mManualTest.PesqCalibrationCompletedHandler(testset, automaticCalibration)

            Case UserInterfaceBase.MeasurementMode.Auto
                'Do nothing
        End Select
    End Sub

    'Other TestSet events
    'Handling ApplicableMeasurementsChanged Event - Manual & Auto
    Public Sub ApplicableMeasurementsChangedEventHandlingMethod(ByVal testset As TestSet.MT8855, ByVal e As EventArgs)
        ' The third event delivered in both modes, so each side can react to a change in the set
        ' of applicable measurements.
        Select Case mMeasurementMode
            Case UserInterfaceBase.MeasurementMode.Manual
                mManualTest.ApplicableMeasurementsChangedEventHandlingMethod(testset, e)

            Case UserInterfaceBase.MeasurementMode.Auto
                mAutoTest.ApplicableMeasurementsChangedEventHandlingMethod(testset, e)
        End Select
    End Sub

    'Handling TestSetCommsFailure Event - Manual only
    Public Sub TestSetCommsFailureEventHandlingMethod(ByVal testset As TestSet.MT8855, ByVal e As EventArgs)
        ' Communications failures reach only the manual handler; in Auto this dispatcher does not
        ' report them anywhere.
        Select Case mMeasurementMode
            Case UserInterfaceBase.MeasurementMode.Manual
                mManualTest.TestSetCommsFailureEventHandlingMethod(testset, e)

            Case UserInterfaceBase.MeasurementMode.Auto
                'Do nothing
        End Select
    End Sub

    'Handling TestSetStatusReport Event - Manual only
    Public Sub TestSetStatusReportEventHandlingMethod(ByVal testset As TestSet.MT8855, ByVal e As TestSet.TestSetStatusReportEventArgs)
        ' Status reports carry their own event-argument type and, like most events here, are
        ' forwarded only in Manual.
        Select Case mMeasurementMode
            Case UserInterfaceBase.MeasurementMode.Manual
                mManualTest.TestSetStatusReportEventHandlingMethod(testset, e)

            Case UserInterfaceBase.MeasurementMode.Auto
                'Do nothing
        End Select
    End Sub
#End Region

End Class
