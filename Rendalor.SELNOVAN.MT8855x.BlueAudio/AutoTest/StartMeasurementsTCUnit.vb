' Runs a measurement session on an MT8855 test set for a given number of rounds and turns the test
' set's events into per-round result records and status events. Init creates the result list and a
' BackgroundWorker. Start then attaches the test set event handlers and launches that worker, so
' Init must come first. On the worker thread, RunMeasurements prepares one AutoTestCaseResult per
' round, tells the test set to run, and polls flags that Stop and the test set handlers set from
' other threads. The result handlers write into mTestResult, the record for the round in progress,
' and MeasurementRoundComplete moves it along the list. Finished maps the flags to a Failed,
' Stopped or Completed status, and on failure or stop it first trims the unfinished records.
Imports Rendalor.SELNOVAN.MT8855x.TestSet

Namespace AutoTest
    ''' <summary>
    ''' A test case unit that is built with a round count, initialised with a test set, started, and
    ''' optionally stopped.
    ''' </summary>
    Public Class StartMeasurementsTCUnit
        Implements ITestCaseUnit
        Implements IDisposable

        ''' <summary>
        ''' Runs RunMeasurements off the caller's thread. Its ProgressChanged and RunWorkerCompleted
        ''' events are raised through the synchronization context that was current when
        ''' RunWorkerAsync was called, so StatusEvent reaches subscribers there.
        ''' </summary>
        Private mBGW As System.ComponentModel.BackgroundWorker
        ''' <summary>
        ''' Written by the worker and by test set handlers on other threads, and read by the
        ''' WaitForMeasurements polling loop. Any of mFailed, mStopped or mMeasurementsComplete
        ''' being set ends that loop.
        ''' </summary>
        Private mFailed As Boolean = False
        Private mStopped As Boolean = False
        ''' <summary>
        ''' Set only by the MeasurementsStopped handler, and cleared again at the start of each
        ''' wait.
        ''' </summary>
        Private mMeasurementsComplete As Boolean = False
        ''' <summary>
        ''' Number of rounds requested. The constructor always overwrites this default.
        ''' </summary>
        Private mLoopCounter As Integer = 1
        ''' <summary>
        ''' One-based number of the round in progress. StartWork sets it to 1 and each
        ''' MeasurementRoundComplete advances it, so it ends one past the last round when every
        ''' round reports.
        ''' </summary>
        Private mCurrentLoopCount As Integer
        Private mTestResultList As List(Of AutoTestCaseResult)
        ''' <summary>
        ''' The record that the result handlers currently write into. While rounds run, it points at
        ''' list item mCurrentLoopCount - 1.
        ''' </summary>
        Private mTestResult As AutoTestCaseResult
        Private mExeMT8855A As MT8855
        ''' <summary>
        ''' Holds one record per requested round. After a failure or stop, only the records before
        ''' the first incomplete one are kept.
        ''' </summary>
        Public ReadOnly Property Results As List(Of AutoTestCaseResult)
            Get
                Return mTestResultList
            End Get
        End Property

        ''' <summary>
        ''' A count of 1 uses the single-run command and larger counts use the repeat command, which
        ''' takes a Byte. Above 255 the conversion overflows and the run ends as Failed. A count of
        ''' 0 or less builds no records, so the worker fails when it reads the first one.
        ''' </summary>
        Public Sub New(ByVal loopCounter As Integer)
            mLoopCounter = loopCounter
        End Sub

        ''' <summary>
        ''' Must run before Start, which uses the worker created here. The obj argument is not used.
        ''' </summary>
        Public Sub Init(ByVal executingMT8855A As MT8855, ByVal obj As Object) Implements ITestCaseUnit.Init
            mExeMT8855A = executingMT8855A
            mTestResultList = New List(Of AutoTestCaseResult)
            mBGW = New System.ComponentModel.BackgroundWorker
            AddHandler mBGW.DoWork, AddressOf StartWork
            AddHandler mBGW.ProgressChanged, AddressOf UpdateSignalled
            AddHandler mBGW.RunWorkerCompleted, AddressOf Finished
            mBGW.WorkerReportsProgress = True
        End Sub

        ''' <summary>
        ''' Gives each new record its starting limit status: 0 when at least one enabled measurement
        ''' has limit checking on, otherwise Unknown. Later, SetTestResultLimitStatus can only
        ''' change it to Fail. The configuration is read from the test set on every call.
        ''' </summary>
        Private Function GetTestResultDefaultResult() As MT8855.MeasurementResultLimitCheckStatus
            Dim measConfig As New MT8855.MeasurementConfiguration
            mExeMT8855A.GetMeasurementConfiguration(measConfig)
            ' AndAlso binds tighter than OrElse, so each enabled flag pairs with its own
            ' limitCheckingEnabled, the unparenthesised first term included.
            If measConfig.levelMeasurementEnabled AndAlso measConfig.levelMeasurementConfiguration.limitCheckingEnabled _
            OrElse (measConfig.sinadMeasurementEnabled AndAlso measConfig.sinadMeasurementConfiguration.limitCheckingEnabled) _
            OrElse (measConfig.stereoPhaseMeasurementEnabled AndAlso measConfig.stereoPhaseMeasurementConfiguration.limitCheckingEnabled) _
            OrElse (measConfig.stereoSeparationMeasurementEnabled AndAlso measConfig.stereoSeparationMeasurementConfiguration.limitCheckingEnabled) _
            OrElse (measConfig.thdMeasurementEnabled AndAlso measConfig.thdMeasurementConfiguration.limitCheckingEnabled) _
            OrElse (measConfig.thdPlusNMeasurementEnabled AndAlso measConfig.thdPlusNMeasurementConfiguration.limitCheckingEnabled) _
            OrElse (measConfig.pesqMeasurementEnabled AndAlso measConfig.pesqMeasurementConfiguration.limitCheckingEnabled) _
            Then
                Return 0
            Else
                Return MT8855.MeasurementResultLimitCheckStatus.Unknown
            End If
        End Function

        ''' <summary>
        ''' Handlers are attached before the worker starts, so no early failure or result event is
        ''' missed, and Dispose removes the same set. RunWorkerAsync throws if the worker is still
        ''' busy from an earlier Start.
        ''' </summary>
        Public Sub Start() Implements ITestCaseUnit.Start
            'For each measurement get test set to notify us when the start to send the results
            AddHandler mExeMT8855A.TestSetCommunicationFailure, AddressOf TestSetCommsFailure
            AddHandler mExeMT8855A.TestSetStatusReport, AddressOf TestSetStatusReport
            AddHandler mExeMT8855A.MeasurementsStopped, AddressOf MeasurementsComplete
            AddHandler mExeMT8855A.MeasurementRoundComplete, AddressOf MeasurementRoundComplete

            AddHandler mExeMT8855A.BluetoothConnectionUpdate, AddressOf ConnectionUpdate

            AddHandler mExeMT8855A.LevelMeasurementResultUpdated, AddressOf LevelMeasurementResultUpdatedEventHandlingMethod
            AddHandler mExeMT8855A.SinadMeasurementResultUpdated, AddressOf SinadMeasurementResultUpdatedEventHandlingMethod
            AddHandler mExeMT8855A.ThdMeasurementResultUpdated, AddressOf ThdMeasurementResultUpdatedEventHandlingMethod
            AddHandler mExeMT8855A.ThdPlusNMeasurementResultUpdated, AddressOf ThdPlusNMeasurementResultUpdatedEventHandlingMethod
            AddHandler mExeMT8855A.StereoSeparationMeasurementResultUpdated, AddressOf StereoSeparationMeasurementResultUpdatedEventHandlingMethod
            AddHandler mExeMT8855A.StereoPhaseMeasurementResultUpdated, AddressOf StereoPhaseMeasurementResultUpdatedEventHandlingMethod
            AddHandler mExeMT8855A.PesqMeasurementResultUpdated, AddressOf PesqMeasurementResultUpdatedEventHandlingMethod
            mBGW.RunWorkerAsync()
        End Sub

        Public Event StatusEvent As ITestCaseUnit.StatusEventEventHandler Implements ITestCaseUnit.StatusEvent

        ''' <summary>
        ''' Only sets a flag. WaitForMeasurements sees it within about 100 ms and then sends
        ''' StopMeasurements to the test set.
        ''' </summary>
        Public Sub [Stop]() Implements ITestCaseUnit.Stop
            mStopped = True
        End Sub

        ''' <summary>
        ''' The progress percentage of 50 is ignored. UserState carries the status args built by
        ''' whoever reported progress.
        ''' </summary>
        Private Sub UpdateSignalled(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
            RaiseEvent StatusEvent(Me, DirectCast(e.UserState, TestCaseUnitStatusEventArgs))
        End Sub

        ''' <summary>
        ''' Runs on the worker thread and resets the round counter so the first round reports as 1.
        ''' </summary>
        Private Sub StartWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
            mCurrentLoopCount = 1
            RunMeasurements()
        End Sub

        ''' <summary>
        ''' Every round's record is built before the test set starts, so round events only ever have
        ''' to move mTestResult along an existing list.
        ''' </summary>
        Private Sub RunMeasurements()
            If mLoopCounter = 1 Then
                mBGW.ReportProgress(50, New TestCaseUnitStatusEventArgs(TestCaseUnitStatusType.Started, 0, "Performing Measurement"))
            Else
                mBGW.ReportProgress(50, New TestCaseUnitStatusEventArgs(TestCaseUnitStatusType.Started, 0, String.Format("Performing Measurement ({0})", mCurrentLoopCount)))
            End If
            For currentLoop As Integer = 1 To mLoopCounter
                ' Each round gets a new record stamped with the measurement configuration and
                ' output settings as read at this point, before any measuring starts.
                mTestResult = New AutoTestCaseResult
                mTestResult.limitCheckStatus = GetTestResultDefaultResult()

                mExeMT8855A.GetMeasurementConfiguration(mTestResult.measurementConfiguration)

                Dim bluetoothConfig As MT8855.BluetoothConfiguration
                Dim bluetoothProfileConfig As MT8855.BluetoothProfileConfiguration
                Dim testSetConfig As MT8855.TestSetConfiguration

                'Clear File paths
                bluetoothConfig.passcode = Nothing

                testSetConfig.speakerCalibrationFilePath = Nothing
                testSetConfig.microphoneCalibrationFilePath = Nothing

                ' Reads the Bluetooth, profile and test set settings that decide where the
                ' stimulus is sent.
                mExeMT8855A.GetBluetoothConfiguration(bluetoothConfig)
                mExeMT8855A.GetBluetoothProfile(bluetoothProfileConfig)
                mExeMT8855A.GetTestSetConfiguration(testSetConfig)

                ' Decides whether the stimulus goes out over Bluetooth or through the analogue
                ' output. For example, HFP with the AG role and testSetFunction HsHfConnection
                ' gives usingBluetoothOutput True and output type None. The Case Else, and any
                ' inner value that matches no case, leave both fields as the new record set them.
                If bluetoothConfig.bluetoothConnectionEnabled Then
                    Select Case bluetoothProfileConfig.profileType
                        Case MT8855.BluetoothProfileType.A2DP
                            Select Case bluetoothProfileConfig.a2dpRole
                                Case MT8855.A2dpTestSetRole.Sink
                                    mTestResult.usingBluetoothOutput = False
                                    mTestResult.analogueOutputType = testSetConfig.outputMode

                                Case MT8855.A2dpTestSetRole.Source
                                    mTestResult.usingBluetoothOutput = True
                                    mTestResult.analogueOutputType = MT8855.TestSetOutputMode.None
                            End Select

                        Case MT8855.BluetoothProfileType.HSP, MT8855.BluetoothProfileType.HFP
                            Select Case bluetoothProfileConfig.hsHfRole
                                Case MT8855.HsHfTestSetRole.DV
                                    Select Case bluetoothProfileConfig.dutMeasurementTarget
                                        Case MT8855.DutMeasurementTarget.AudioInput
                                            mTestResult.usingBluetoothOutput = False
                                            mTestResult.analogueOutputType = testSetConfig.outputMode
                                        Case MT8855.DutMeasurementTarget.AudioOutput, MT8855.DutMeasurementTarget.AudioInputAndOutput
                                            mTestResult.usingBluetoothOutput = True
                                            mTestResult.analogueOutputType = MT8855.TestSetOutputMode.None
                                    End Select

                                Case MT8855.HsHfTestSetRole.AG
                                    Select Case bluetoothProfileConfig.testSetFunction
                                        Case MT8855.TestSetFunction.DutMeasurement
                                            mTestResult.usingBluetoothOutput = False
                                            mTestResult.analogueOutputType = testSetConfig.outputMode
                                        Case MT8855.TestSetFunction.HsHfConnection
                                            mTestResult.usingBluetoothOutput = True
                                            mTestResult.analogueOutputType = MT8855.TestSetOutputMode.None
                                    End Select
                            End Select

                        Case MT8855.BluetoothProfileType.AVDTP
                            Select Case bluetoothProfileConfig.testSetFunction
                                Case MT8855.TestSetFunction.DutMeasurement
                                    mTestResult.usingBluetoothOutput = False
                                    mTestResult.analogueOutputType = testSetConfig.outputMode
                                Case MT8855.TestSetFunction.HsHfConnection
                                    mTestResult.usingBluetoothOutput = True
                                    mTestResult.analogueOutputType = MT8855.TestSetOutputMode.None
                            End Select

                        Case Else
                    End Select
                Else
                    ' With no Bluetooth connection, the stimulus can only be analogue.
                    mTestResult.usingBluetoothOutput = False
                    mTestResult.analogueOutputType = testSetConfig.outputMode
                End If

                ' Records the stimulus level. Bluetooth output uses the digital peak level.
                ' Otherwise the test set's configured output mode decides: Line gives
                ' lineOutputLevel, None gives 0.0, and any other mode gives speakerVolume.
                If mTestResult.usingBluetoothOutput Then
                    mTestResult.outputLevel = testSetConfig.bluetoothDigitalOutputPeakLevel
                Else
                    If testSetConfig.outputMode = MT8855.TestSetOutputMode.None Then
                        mTestResult.outputLevel = 0.0
                    ElseIf testSetConfig.outputMode = MT8855.TestSetOutputMode.Line Then
                        mTestResult.outputLevel = testSetConfig.lineOutputLevel
                    Else
                        mTestResult.outputLevel = testSetConfig.speakerVolume
                    End If
                End If

                ' Every record starts incomplete. Round completion marks it done, and
                ' RemoveUnusedTestResults trims from the first record still incomplete.
                mTestResult.resultsComplete = False
                mTestResultList.Add(mTestResult)

            Next
            'If not already declared declare the first test result
            mTestResult = mTestResultList.Item(0)

            ' By now mTestResult has been reset to the first record, so the first round's results
            ' land there. A nonzero return from either run command counts as failure, and the wait
            ' is skipped.
            If mLoopCounter = 1 Then
                If mExeMT8855A.RunMeasurementsOnce() <> 0 Then
                    mFailed = True
                End If
            Else
                If mExeMT8855A.RunMeasurementsNTimes(CByte(mLoopCounter)) <> 0 Then
                    mFailed = True
                End If
            End If

            If mFailed = False Then
                WaitForMeasurements()
            End If
        End Sub

        ''' <summary>
        ''' Blocks the worker until one of the three flags is set, checking every 100 ms because the
        ''' flags change on other threads.
        ''' </summary>
        Private Sub WaitForMeasurements()
            mMeasurementsComplete = False
            Do
                System.Threading.Thread.Sleep(100)
            Loop While (Not (mFailed Or mMeasurementsComplete Or mStopped))

            ' Stop takes priority over completion when both are set. Completion with fewer rounds
            ' reported than requested is a failure. With 3 rounds, a stop event after two round
            ' events leaves mCurrentLoopCount at 3, which is not below 3, so the last record is
            ' marked complete. After only one round event the count is 2 and the run fails. With 1
            ' round and no round event, the count stays 1 and the record is marked complete.
            If mFailed = False Then
                If mStopped Then
                    If mExeMT8855A.StopMeasurements <> 0 Then
                        mFailed = True
                    End If
                ElseIf mMeasurementsComplete Then
                    If mCurrentLoopCount < mLoopCounter Then
                        mFailed = True
                    Else
                        mTestResult.resultsComplete = True
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Runs after the worker ends, including when it threw. e.Error catches exceptions such as
        ''' reading the first record of an empty list or the Byte overflow. Failure wins over stop,
        ''' and stop wins over completion. Failed and stopped runs trim incomplete records first,
        ''' while a completed run keeps them all.
        ''' </summary>
        Private Sub Finished(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
            If mFailed OrElse e.Error IsNot Nothing Then

                RemoveUnusedTestResults()

                RaiseEvent StatusEvent(Me, New TestCaseUnitStatusEventArgs(TestCaseUnitStatusType.Failed, 0, Chr(9) & "@ER[Failed]."))
            ElseIf mStopped Then
                RemoveUnusedTestResults()
                RaiseEvent StatusEvent(Me, New TestCaseUnitStatusEventArgs(TestCaseUnitStatusType.Stopped, 0, Chr(9) & "Stopped."))
            ElseIf mMeasurementsComplete Then
                RaiseEvent StatusEvent(Me, New TestCaseUnitStatusEventArgs(TestCaseUnitStatusType.Completed, 0, Chr(9) & "Completed."))
            Else
                ' Reached when the worker ended with none of the three flags set.
                Throw New Exception("Unknown state of StartMeasurementITCUnit")
            End If
        End Sub

        ''' <summary>
        ''' Drops the first incomplete record and everything after it. For example, with five
        ''' records where the third is the first incomplete one, the index is 2, removeCount is 3
        ''' and two records remain. Complete records that follow an incomplete one are dropped as
        ''' well.
        ''' </summary>
        Private Sub RemoveUnusedTestResults()
            Dim firstIncompleteIndex As Integer
            Dim firstIncompleteFound As Boolean = False
            For Each testResult As AutoTestCaseResult In mTestResultList

                If testResult.resultsComplete = False Then
                    firstIncompleteFound = True
                    ' For Each gives no position, so IndexOf recovers it from the matched item.
                    firstIncompleteIndex = mTestResultList.IndexOf(testResult)
                    Exit For
                End If

            Next

            If firstIncompleteFound Then
                Dim removeCount As Integer = mTestResultList.Count - firstIncompleteIndex
                mTestResultList.RemoveRange(firstIncompleteIndex, removeCount)
            End If

        End Sub

        ''' <summary>
        ''' Any communication failure ends the wait as failed.
        ''' </summary>
        Private Sub TestSetCommsFailure(ByVal sender As MT8855, ByVal e As System.EventArgs)

            mFailed = True
        End Sub

        ''' <summary>
        ''' Only the Failed, TestSetFailedToDisconnect and None states count as failure. Every other
        ''' connection state is ignored.
        ''' </summary>
        Private Sub ConnectionUpdate(ByVal sender As MT8855, ByVal e As BluetoothConnectionUpdateEventArgs)
            Select Case e.ConnectionState
                Case MT8855.BluetoothConnectionState.Failed, MT8855.BluetoothConnectionState.TestSetFailedToDisconnect, MT8855.BluetoothConnectionState.None
                    mFailed = True
            End Select
        End Sub

        Private Sub TestSetStatusReport(ByVal sender As MT8855, ByVal e As TestSetStatusReportEventArgs)
            ' Only Fatal reports fail the run. Other report types are ignored.
            If e.ReportType = TestSetStatusReportEventArgs.StatusReportType.Fatal Then
                mFailed = True
            End If
        End Sub

        ''' <summary>
        ''' Folds one measurement's limit status into the current record. Any status other than
        ''' Unknown, NotApplicable or Pass sets the record to Fail, and nothing sets it back, so one
        ''' failing measurement fails the round. And and AndAlso share precedence, so the three
        ''' tests combine left to right.
        ''' </summary>
        Private Function SetTestResultLimitStatus(ByVal limitStatus As MT8855.MeasurementResultLimitCheckStatus) As MT8855.MeasurementResultLimitCheckStatus
            If limitStatus <> MT8855.MeasurementResultLimitCheckStatus.Unknown _
            And limitStatus <> MT8855.MeasurementResultLimitCheckStatus.NotApplicable _
            AndAlso limitStatus <> MT8855.MeasurementResultLimitCheckStatus.Pass Then
                mTestResult.limitCheckStatus = MT8855.MeasurementResultLimitCheckStatus.Fail
            End If
        End Function

        ''' <summary>
        ''' Each result handler copies the test set's latest result into the matching field of the
        ''' current record, then folds that result's limit status in.
        ''' </summary>
        Public Sub LevelMeasurementResultUpdatedEventHandlingMethod(ByVal testset As MT8855, ByVal e As EventArgs)
            mExeMT8855A.GetLevelMeasurementResult(mTestResult.levelMeasurementresult)
            SetTestResultLimitStatus(mTestResult.levelMeasurementresult.limitCheckStatus)
        End Sub

        Public Sub SinadMeasurementResultUpdatedEventHandlingMethod(ByVal testset As MT8855, ByVal e As EventArgs)
            mExeMT8855A.GetSinadMeasurementResult(mTestResult.sinadMeasurementresult)
            SetTestResultLimitStatus(mTestResult.sinadMeasurementresult.limitCheckStatus)
        End Sub

        Public Sub ThdMeasurementResultUpdatedEventHandlingMethod(ByVal testset As MT8855, ByVal e As EventArgs)
            mExeMT8855A.GetThdMeasurementResult(mTestResult.thdMeasurementresult)
            SetTestResultLimitStatus(mTestResult.thdMeasurementresult.limitCheckStatus)
        End Sub

        Public Sub ThdPlusNMeasurementResultUpdatedEventHandlingMethod(ByVal testset As MT8855, ByVal e As EventArgs)
            mExeMT8855A.GetThdPlusNMeasurementResult(mTestResult.thdPlusNMeasurementresult)
            SetTestResultLimitStatus(mTestResult.thdPlusNMeasurementresult.limitCheckStatus)
        End Sub

        Public Sub StereoSeparationMeasurementResultUpdatedEventHandlingMethod(ByVal testset As MT8855, ByVal e As EventArgs)
            mExeMT8855A.GetStereoSeparationMeasurementResult(mTestResult.stereoSeparationMeasurementresult)
            SetTestResultLimitStatus(mTestResult.stereoSeparationMeasurementresult.limitCheckStatus)
        End Sub

        Public Sub StereoPhaseMeasurementResultUpdatedEventHandlingMethod(ByVal testset As MT8855, ByVal e As EventArgs)
            mExeMT8855A.GetStereoPhaseMeasurementResult(mTestResult.stereoPhaseMeasurementresult)
            SetTestResultLimitStatus(mTestResult.stereoPhaseMeasurementresult.limitCheckStatus)
        End Sub

        Public Sub PesqMeasurementResultUpdatedEventHandlingMethod(ByVal testset As MT8855, ByVal e As EventArgs)
            mExeMT8855A.GetPesqMeasurementResult(mTestResult.pesqMeasurementresult)
            SetTestResultLimitStatus(mTestResult.pesqMeasurementresult.limitCheckStatus)
        End Sub

        ''' <summary>
        ''' Same pattern for frequency response results.
        ''' </summary>
        Public Sub FrequencyResponseMeasurementResultUpdatedEventHandlingMethod(ByVal testset As MT8855, ByVal e As EventArgs)
            mExeMT8855A.GetFrequencyResponseMeasurementResult(mTestResult.frequencyResponseMeasurementResult)
            SetTestResultLimitStatus(mTestResult.frequencyResponseMeasurementResult.limitCheckStatus)
        End Sub

        ''' <summary>
        ''' The THD+N versus level, THD+N versus frequency and FFT handlers only store the result
        ''' and leave the record's limit status untouched.
        ''' </summary>
        Public Sub THDPlusNvsLevelMeasurementResultUpdatedEventHandlingMethod(ByVal testset As MT8855, ByVal e As EventArgs)
            mExeMT8855A.GetTHDPlusNvsLevelMeasurementResult(mTestResult.thdPlusNvsLevelMeasurementResult)
        End Sub

        Public Sub THDPlusNvsFrequencyMeasurementResultUpdatedEventHandlingMethod(ByVal testset As MT8855, ByVal e As EventArgs)
            mExeMT8855A.GetTHDPlusNvsFrequencyMeasurementResult(mTestResult.thdPlusNvsFrequencyMeasurementResult)
        End Sub

        Public Sub FFTMeasurementResultUpdateEventHandlingMethod(ByVal testset As MT8855, ByVal e As EventArgs)
            mExeMT8855A.GetFFTMeasurementResult(mTestResult.fftMeasurementResult)
        End Sub

        ''' <summary>
        ''' Attached to the test set's MeasurementsStopped event. WaitForMeasurements then uses the
        ''' round count to decide whether this means success.
        ''' </summary>
        Private Sub MeasurementsComplete(ByVal sender As MT8855)
            mMeasurementsComplete = True
        End Sub

        ''' <summary>
        ''' Closes one round: it reports the round, marks its record complete, and moves mTestResult
        ''' to the next record. With 3 rounds, the first event makes the count 2 and points at item
        ''' 1. After the third event the count is 4, the guard fails, and mTestResult stays on item
        ''' 2. A Started message is sent after every round, the last one included.
        ''' </summary>
        Private Sub MeasurementRoundComplete(ByVal sender As MT8855)
            mBGW.ReportProgress(50, New TestCaseUnitStatusEventArgs(TestCaseUnitStatusType.Update, 0, Chr(9) & "Completed."))
            mTestResult.resultsComplete = True
            mCurrentLoopCount = mCurrentLoopCount + 1
            mBGW.ReportProgress(50, New TestCaseUnitStatusEventArgs(TestCaseUnitStatusType.Started, 0, String.Format("Performing Measurement ({0})", mCurrentLoopCount)))
            If mCurrentLoopCount <= mLoopCounter Then
                mTestResult = mTestResultList.Item(mCurrentLoopCount - 1)
            End If
        End Sub

#Region "IDisposable Support"
        Private disposedValue As Boolean = False ' To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            ' Removes exactly the handlers Start attached. If Init never ran, there is nothing to
            ' detach. Calls after the first do nothing.
            If Not Me.disposedValue Then
                If disposing Then
                    If mExeMT8855A IsNot Nothing Then
                        RemoveHandler mExeMT8855A.TestSetCommunicationFailure, AddressOf TestSetCommsFailure
                        RemoveHandler mExeMT8855A.TestSetStatusReport, AddressOf TestSetStatusReport
                        RemoveHandler mExeMT8855A.MeasurementsStopped, AddressOf MeasurementsComplete
                        RemoveHandler mExeMT8855A.MeasurementRoundComplete, AddressOf MeasurementRoundComplete

                        RemoveHandler mExeMT8855A.BluetoothConnectionUpdate, AddressOf ConnectionUpdate

                        RemoveHandler mExeMT8855A.LevelMeasurementResultUpdated, AddressOf LevelMeasurementResultUpdatedEventHandlingMethod
                        RemoveHandler mExeMT8855A.SinadMeasurementResultUpdated, AddressOf SinadMeasurementResultUpdatedEventHandlingMethod
                        RemoveHandler mExeMT8855A.ThdMeasurementResultUpdated, AddressOf ThdMeasurementResultUpdatedEventHandlingMethod
                        RemoveHandler mExeMT8855A.ThdPlusNMeasurementResultUpdated, AddressOf ThdPlusNMeasurementResultUpdatedEventHandlingMethod
                        RemoveHandler mExeMT8855A.StereoSeparationMeasurementResultUpdated, AddressOf StereoSeparationMeasurementResultUpdatedEventHandlingMethod
                        RemoveHandler mExeMT8855A.StereoPhaseMeasurementResultUpdated, AddressOf StereoPhaseMeasurementResultUpdatedEventHandlingMethod
                        RemoveHandler mExeMT8855A.PesqMeasurementResultUpdated, AddressOf PesqMeasurementResultUpdatedEventHandlingMethod
                    End If
                End If
            End If
            Me.disposedValue = True
        End Sub

        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Public Sub Dispose() Implements IDisposable.Dispose, ITestCaseUnit.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class

    ''' <summary>
    ''' Immutable payload for StatusEvent and for the worker's progress user state. In this file the
    ''' error code is always 0, and Object always holds a message string, some of them prefixed with
    ''' a tab.
    ''' </summary>
    Public Class TestCaseUnitStatusEventArgs
        Private mStatus As TestCaseUnitStatusType
        Public ReadOnly Property Status() As TestCaseUnitStatusType
            Get
                Return mStatus
            End Get
        End Property
        Private mErrorCode As Integer
        Public ReadOnly Property ErrorCode() As Integer
            Get
                Return mErrorCode
            End Get
        End Property

        Private mUpdateObj As Object

        ''' <summary>
        ''' Bracketed because Object is a keyword. It returns whatever was passed to the
        ''' constructor.
        ''' </summary>
        Public ReadOnly Property [Object]() As Object
            Get
                Return mUpdateObj
            End Get
        End Property

        Public Sub New(ByVal Status As TestCaseUnitStatusType, ByVal ErrorCode As Integer, ByVal [Object] As Object)
            mStatus = Status
            mErrorCode = ErrorCode
            mUpdateObj = [Object]
        End Sub
    End Class
End Namespace
