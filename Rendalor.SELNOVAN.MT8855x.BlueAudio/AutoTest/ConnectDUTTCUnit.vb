' Makes a Bluetooth connection from the test set to the device under test as one step of an
' automated test case. Init must run before Start: it stores the test set and address and wires up
' a BackgroundWorker. Start then subscribes to the test set's failure, status and
' connection-update events and launches the worker. The worker asks the test set to connect and
' then polls flags that those event handlers set, so the outcome passes through shared Boolean
' fields to Finished, which raises the final StatusEvent. Dispose unhooks the test-set events.
Imports System.ComponentModel
Imports Rendalor.SELNOVAN.MT8855x.TestSet

Namespace AutoTest
Public Class ConnectDUTTCUnit
    Implements ITestCaseUnit, IDisposable

    ' Constants
    Private Const DEFAULT_CONNECT_TIMEOUT_SECONDS As Integer = 25

    ' Status update string
    Private Const InitialStatus As String = "Making Bluetooth Connection"

    ' Class level variables
    Private mBGW As BackgroundWorker
    ''' <summary>
    ''' These flags are written by the test-set event handlers and by Stop, and are read by the
    ''' polling loop and by Finished.
    ''' </summary>
    Private mFailed As Boolean = False
    Private mStopped As Boolean = False
    Private mConnected As Boolean = False
    Private mConnectionTimedOut As Boolean = False
    Private mConnectionFailed As Boolean = False
    Private mRinging As Boolean = False

    Private mBTAddress As MT8855.BluetoothAddress
    Private mExeMT8855A As MT8855

    Public Sub Init(ByVal executingMT8855A As MT8855, ByVal BTAddress As Object) Implements ITestCaseUnit.Init
        mExeMT8855A = executingMT8855A
        Me.mBTAddress = BTAddress

        ' Create the BackgroundWorker
        mBGW = New BackgroundWorker

        ' Add the event handlers
        AddHandler mBGW.DoWork, AddressOf StartWork
        AddHandler mBGW.ProgressChanged, AddressOf UpdateSignalled
        AddHandler mBGW.RunWorkerCompleted, AddressOf Finished

        ' Worker reports progress
        mBGW.WorkerReportsProgress = True
    End Sub

    ''' <summary>
    ''' Events are subscribed here rather than in Init, so they are attached only for the run. For
    ''' this unit type, AutoTestCase answers the Started report by raising DisableUI.
    ''' </summary>
    Public Sub Start() Implements ITestCaseUnit.Start

        ' Add our Testset events
        AddHandler mExeMT8855A.TestSetCommunicationFailure, AddressOf TestSetCommsFailure
        AddHandler mExeMT8855A.TestSetStatusReport, AddressOf TestSetStatusReport
        AddHandler mExeMT8855A.BluetoothConnectionUpdate, AddressOf TestSetBTConnectionUpdate

        ' Report to say we're starting
        RaiseEvent StatusEvent(Me, New TestCaseUnitStatusEventArgs(TestCaseUnitStatusType.Started, 0, InitialStatus))

        ' Start the BGW
        mBGW.RunWorkerAsync()
    End Sub

    Public Event StatusEvent As ITestCaseUnit.StatusEventEventHandler Implements ITestCaseUnit.StatusEvent
    ''' <summary>
    ''' Only raises a flag. The worker sees it within about 100 ms, and Finished reports Stopped
    ''' unless a failure or a connection was recorded first.
    ''' </summary>
    Public Sub [Stop]() Implements ITestCaseUnit.Stop
        ' We have been asked to stop...
        mStopped = True
    End Sub

    Private Sub UpdateSignalled(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
        RaiseEvent StatusEvent(sender, e.UserState)
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. If ConnectToDut does not return Success, the unit fails at once.
    ''' Otherwise the loop wakes every 100 ms until a handler sets a flag, Stop is called, or 25
    ''' seconds pass. For example, a Page_Timeout event at 3 s sets mConnectionFailed, and the loop
    ''' ends on its next check.
    ''' </summary>
    Private Sub StartWork(ByVal sender As Object, ByVal e As DoWorkEventArgs)
        Dim issuesWithSettings As New List(Of MT8855.InvalidSettingInfo)

        If (mExeMT8855A.ConnectToDut(mBTAddress, Nothing) = MT8855.StatusCode.Success) Then
            ' Create a stopwatch so we know how long the connection has taken
            Dim sw As Stopwatch = Stopwatch.StartNew

            ' Keep checking until we've connected, timed out or been stopped
            Dim done As Boolean
            Do
                System.Threading.Thread.Sleep(100)
                done = mFailed Or mConnected Or mConnectionFailed Or mConnectionTimedOut
            Loop Until done Or sw.Elapsed.TotalSeconds > DEFAULT_CONNECT_TIMEOUT_SECONDS Or mStopped
        Else
            ' Failed
            mFailed = True
        End If
    End Sub

    ''' <summary>
    ''' Picks one outcome in a fixed priority: failure or worker exception, then connected, stopped,
    ''' timed out, connection failed, and finally the plain 25-second expiry. Connection failures
    ''' and both kinds of timeout are all reported as TimedOut, which AutoTestCase handles the same
    ''' way as Failed.
    ''' </summary>
    Private Sub Finished(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs)
        If mFailed OrElse e.Error IsNot Nothing Then
            RaiseEvent StatusEvent(Me, New TestCaseUnitStatusEventArgs(TestCaseUnitStatusType.Failed, 0, vbTab & "@ER[Failed]."))
        ElseIf mConnected Then
            RaiseEvent StatusEvent(Me, New TestCaseUnitStatusEventArgs(TestCaseUnitStatusType.Completed, 0, vbTab & "Connected."))
        ElseIf mStopped Then
            RaiseEvent StatusEvent(Me, New TestCaseUnitStatusEventArgs(TestCaseUnitStatusType.Stopped, 0, vbTab & "Stopped."))
        ElseIf mConnectionTimedOut Then
            RaiseEvent StatusEvent(Me, New TestCaseUnitStatusEventArgs(TestCaseUnitStatusType.TimedOut, 0, vbTab & "@ER[Timed Out]."))
        ElseIf mConnectionFailed Then
            RaiseEvent StatusEvent(Me, New TestCaseUnitStatusEventArgs(TestCaseUnitStatusType.TimedOut, 0, vbTab & "@ER[Failed]."))
        Else
            RaiseEvent StatusEvent(Me, New TestCaseUnitStatusEventArgs(TestCaseUnitStatusType.TimedOut, 0, vbTab & "@ER[Connection Event Timed Out]."))
        End If

    End Sub

    Private Sub TestSetCommsFailure(ByVal sender As MT8855, ByVal e As EventArgs)
        ' Failed
        mFailed = True
    End Sub

    Private Sub TestSetStatusReport(ByVal sender As MT8855, ByVal e As TestSetStatusReportEventArgs)
        ' Failed
        If e.ReportType = TestSetStatusReportEventArgs.StatusReportType.FAIL Then
            mFailed = True
        End If
    End Sub

    ''' <summary>
    ''' Turns connection-state updates into the flags polled by StartWork.
    ''' </summary>
    Private Sub TestSetBTConnectionUpdate(ByVal sender As MT8855, ByVal e As BluetoothConnectionUpdateEventArgs)
        Dim extendedinfo As String = ""
        Dim btprofile As MT8855.BluetoothProfileConfiguration

        ' Connection status
        Select Case e.ConnectionState
            Case MT8855.BluetoothConnectionState.Connected
                ' Get the connected profile
                mExeMT8855A.GetBluetoothProfile(btprofile)
                ' Only an HFP profile counts as connected. Any other profile clears the flag, so
                ' polling continues.
                If btprofile.profileType = MT8855.BluetoothProfileType.HFP Then
                    mConnected = True
                    ' WARNING - SERIOUS WORKAROUND REQUIRED TO GET THINGS AROUND HFP-AG
                    System.Threading.Thread.Sleep(2000)
                Else
                    mConnected = False
                End If

            Case MT8855.BluetoothConnectionState.Connecting
                ' A Connecting update also sets mConnected, so polling ends as soon as one
                ' arrives.
                mConnected = True

            Case MT8855.BluetoothConnectionState.Timeout
                mConnectionTimedOut = True

            Case MT8855.BluetoothConnectionState.Authentication_Failed
                mConnectionFailed = True
                extendedinfo = "Authentication Failed"

            Case MT8855.BluetoothConnectionState.Disconnected
                mConnectionFailed = True

            Case MT8855.BluetoothConnectionState.Rejected
                mConnectionFailed = True
                extendedinfo = "Connection Rejected"

            Case MT8855.BluetoothConnectionState.Page_Timeout
                mConnectionFailed = True
                extendedinfo = "Page Time Out"

            Case MT8855.BluetoothConnectionState.Pairing_Failed
                mConnectionFailed = True
                extendedinfo = "Pairing Failed"

            Case MT8855.BluetoothConnectionState.Pairing_Timeout
                mConnectionFailed = True
                extendedinfo = "Pairing Timed Out"

            Case MT8855.BluetoothConnectionState.Unsupported_Profile
                mConnectionFailed = True
                extendedinfo = "Unsupported Profile"

            ' Ringing sets no flag, so polling continues while the user answers. The second report
            ' starts a new output line and, because it is a Started report, makes AutoTestCase
            ' raise DisableUI again.
            Case MT8855.BluetoothConnectionState.Ringing
                RaiseEvent StatusEvent(Me, New TestCaseUnitStatusEventArgs(TestCaseUnitStatusType.Update, 0, vbTab & "Call Ringing..."))
                RaiseEvent StatusEvent(Me, New TestCaseUnitStatusEventArgs(TestCaseUnitStatusType.Started, 0, "Waiting for User to Answer"))

        End Select

        ' Check for error conditions and report back
        If ((mConnectionFailed Or mConnectionTimedOut) And (extendedinfo <> "")) Then
            ' Timeout and Disconnected leave extendedinfo empty, so they end polling without this
            ' message. The Started report that follows reopens the status line with InitialStatus.
            RaiseEvent StatusEvent(Me, New TestCaseUnitStatusEventArgs(TestCaseUnitStatusType.Update, 0, vbTab & "@ER[" & extendedinfo & "]"))
            RaiseEvent StatusEvent(Me, New TestCaseUnitStatusEventArgs(TestCaseUnitStatusType.Started, 0, InitialStatus))
        End If
    End Sub

    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' AutoTestCase calls Dispose after each unit finishes and when it clears its list.
        ' disposedValue makes any repeat call do nothing.
        If Not Me.disposedValue Then
            If disposing Then
                If Not mExeMT8855A Is Nothing Then
                    RemoveHandler mExeMT8855A.TestSetCommunicationFailure, AddressOf TestSetCommsFailure
                    RemoveHandler mExeMT8855A.TestSetStatusReport, AddressOf TestSetStatusReport
                    RemoveHandler mExeMT8855A.BluetoothConnectionUpdate, AddressOf TestSetBTConnectionUpdate
                End If
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose, ITestCaseUnit.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
End Namespace
