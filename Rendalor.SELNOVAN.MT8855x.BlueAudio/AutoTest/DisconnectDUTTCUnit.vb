Option Explicit On
Option Strict On
Imports Rendalor.SELNOVAN.MT8855x.TestSet


Namespace AutoTest
''' <summary>
''' Test case unit that disconnects the MT8855A from the DUT
''' </summary>
Public Class DisconnectDUTTCUnit
    Implements ITestCaseUnit
    Implements IDisposable

#Region " Variables "

    ''' <summary>
    ''' The wait after the disconnect command gives up after this many seconds. Finished then
    ''' reports TimedOut, because no other flag is set.
    ''' </summary>
    Private Const DEFAULT_DISCONNECT_TIMEOUT_SECONDS As Integer = 25

    Private mBGW As ComponentModel.BackgroundWorker

    ''' <summary>
    ''' These flags are set by Stop and by the instrument event handlers, and are read by the worker
    ''' loop and by Finished. They are only ever set to True, so an instance serves a single run.
    ''' </summary>
    Private mFailed As Boolean = False
    Private mStopped As Boolean = False
    Private mDisconnected As Boolean = False

    Private mExeMT8855A As MT8855

    Public Event StatusEvent As ITestCaseUnit.StatusEventEventHandler _
        Implements ITestCaseUnit.StatusEvent

#End Region

#Region " Methods "

    ''' <summary>
    ''' Initialises the test case unit
    ''' </summary>
    ''' <param name="executingMT8855A">MT8855 instance to use for test case</param>
    Public Sub Init(ByVal executingMT8855A As MT8855, ByVal obj As Object) Implements ITestCaseUnit.Init
        ' Init must run before Start, because the worker and the instrument reference are set only
        ' here.
        mExeMT8855A = executingMT8855A

        mBGW = New ComponentModel.BackgroundWorker
        AddHandler mBGW.DoWork, AddressOf StartWork
        AddHandler mBGW.ProgressChanged, AddressOf UpdateSignalled
        AddHandler mBGW.RunWorkerCompleted, AddressOf Finished
        mBGW.WorkerReportsProgress = True

    End Sub

    ''' <summary>
    ''' Begins the test case unit
    ''' </summary>
    Public Sub Start() Implements ITestCaseUnit.Start
        ' The handlers are attached before the worker starts, so an event raised while
        ' DisconnectFromDut runs is not missed. They stay attached until Dispose.
        AddHandler mExeMT8855A.TestSetCommunicationFailure, AddressOf TestSetCommsFailure
        AddHandler mExeMT8855A.TestSetStatusReport, AddressOf TestSetStatusReport
        AddHandler mExeMT8855A.BluetoothConnectionUpdate, AddressOf TestSetBTConnectionUpdate
        mBGW.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Halts the test case unit as soon as possible
    ''' </summary>
    Public Sub [Stop]() Implements ITestCaseUnit.Stop
        mStopped = True
    End Sub

    Private Sub UpdateSignalled(ByVal sender As Object, ByVal e As ComponentModel.ProgressChangedEventArgs)
        ' Only UserState is passed on, and the percentage given to ReportProgress is ignored.
        ' UserState must be a TestCaseUnitStatusEventArgs or the cast throws.
        RaiseEvent StatusEvent(Me, CType(e.UserState, TestCaseUnitStatusEventArgs))
    End Sub

    Private Sub StartWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim invalidSettings As New List(Of MT8855.InvalidSettingInfo)

        mBGW.ReportProgress(50, New TestCaseUnitStatusEventArgs( _
                            TestCaseUnitStatusType.Started, _
                            0, "Disconnecting Bluetooth Connection"))
        ' A status other than OK fails the unit at once, without waiting for a connection update.
        If (mExeMT8855A.DisconnectFromDut = MT8855.StatusCode.OK) Then

            ' Wait for disconnect to happen.

            Dim sw As Stopwatch = Stopwatch.StartNew
            Dim shouldStop As Boolean
            Dim timeElapsed As TimeSpan
            Do
                ' The flags are checked every 100 ms, so Stop or a disconnect is seen within about
                ' that time. The 25 s limit can overrun by up to one sleep.
                System.Threading.Thread.Sleep(100)
                shouldStop = mFailed Or mDisconnected
                timeElapsed = sw.Elapsed
            Loop Until shouldStop Or timeElapsed.TotalSeconds > DEFAULT_DISCONNECT_TIMEOUT_SECONDS Or mStopped

        Else
            mFailed = True
        End If
    End Sub

    ''' <summary>
    ''' Called when the background worker has completed the disconnect
    ''' </summary>
    Private Sub Finished(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        ' The order sets precedence: a failure outranks a disconnect, and a disconnect outranks
        ' Stop. TimedOut is whatever is left when no flag is set. This runs on the synchronization
        ' context captured by RunWorkerAsync.
        If mFailed OrElse e.Error IsNot Nothing Then
            RaiseEvent StatusEvent(Me, _
                                    New TestCaseUnitStatusEventArgs( _
                                    TestCaseUnitStatusType.Failed, _
                                    0, "@ER[Failed]."))
        ElseIf mDisconnected Then
            RaiseEvent StatusEvent(Me, _
                                    New TestCaseUnitStatusEventArgs( _
                                    TestCaseUnitStatusType.Completed, _
                                    0, "Disconnected."))
        ElseIf mStopped Then
            RaiseEvent StatusEvent(Me, _
                                    New TestCaseUnitStatusEventArgs( _
                                    TestCaseUnitStatusType.Stopped, _
                                    0, "Stopped."))
        Else
            RaiseEvent StatusEvent(Me, _
                                    New TestCaseUnitStatusEventArgs( _
                                    TestCaseUnitStatusType.TimedOut, _
                                    0, "@ER[Disconnect Timed Out]."))
        End If

    End Sub


#Region " Test Set Events "

    ''' <summary>
    ''' The communication with the Test Set has failed
    ''' </summary>
    Private Sub TestSetCommsFailure(ByVal sender As MT8855, _
                                    ByVal e As System.EventArgs)
        mFailed = True
    End Sub

    ''' <summary>
    ''' A Status report was sent from the test set
    ''' </summary>
    Private Sub TestSetStatusReport(ByVal sender As MT8855, _
                                    ByVal e As TestSetStatusReportEventArgs)
        If (e.ReportType = TestSetStatusReportEventArgs.StatusReportType.NotificationError) Then
            mFailed = True
        End If
    End Sub

    ''' <summary>
    ''' The connection state has changed
    ''' </summary>
    Private Sub TestSetBTConnectionUpdate(ByVal sender As MT8855, _
                                          ByVal e As BluetoothConnectionUpdateEventArgs)
        ' Other connection states are ignored, and only Disconnected ends the wait.
        If e.ConnectionState = MT8855.BluetoothConnectionState.Disconnected Then
            mDisconnected = True
        End If
    End Sub

#End Region


#Region " IDisposable Support "
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' This detaches the handlers added in Start, so the instrument no longer holds or
                ' calls this unit.
                If mExeMT8855A IsNot Nothing Then
                    RemoveHandler mExeMT8855A.TestSetCommunicationFailure, AddressOf TestSetCommsFailure
                    RemoveHandler mExeMT8855A.TestSetStatusReport, AddressOf TestSetStatusReport
                    RemoveHandler mExeMT8855A.BluetoothConnectionUpdate, AddressOf TestSetBTConnectionUpdate
                End If
            End If

        End If
        ' This is set on every call, so repeated calls skip the detach.
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Public Sub Dispose() Implements IDisposable.Dispose, ITestCaseUnit.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#End Region

#End Region


End Class
End Namespace
