Option Explicit On
Option Strict On
Imports Rendalor.SELNOVAN.MT8855x.TestSet

Namespace AutoTest
''' <summary>
''' Test case unit that performs an inquiry with the MT8855A 
''' </summary>
Public Class PerformInquiryTCUnit
    Implements ITestCaseUnit
    Implements IDisposable

#Region " Variables "

    ''' <summary>
    ''' This is the local limit on the wait for an inquiry result. If it is reached with no flag
    ''' set, Finished reports Failed, not TimedOut. TimedOut comes only from the instrument's own
    ''' TimedOut status.
    ''' </summary>
    Private Const DEFAULT_CONNECT_TIMEOUT_SECONDS As Integer = 25

    Private mBGW As ComponentModel.BackgroundWorker

    ''' <summary>
    ''' These flags are only ever set to True, so an instance serves a single run.
    ''' </summary>
    Private mFailed As Boolean = False
    Private mStopped As Boolean = False
    Private mInquiryComplete As Boolean = False
    Private mInquiryTimedOut As Boolean = False
    Private mDeviceFound As Boolean = False
    ''' <summary>
    ''' This returns Nothing until GetDeviceInfo has stored a result, so check DUTDeviceFound first.
    ''' </summary>
    Public ReadOnly Property DUTDevice() As MT8855.DutBluetoothInfo
        Get
            If mDeviceFound Then
                Return mDUTDevice
            Else
                Return Nothing
            End If

        End Get
    End Property
    Public ReadOnly Property DUTDeviceFound() As Boolean
        Get
            Return mDeviceFound
        End Get
    End Property
    Private mDUTDevice As MT8855.DutBluetoothInfo

    Private BTConfig As New MT8855.BluetoothConfiguration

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
        mExeMT8855A = executingMT8855A

        ' The configuration is read once here. Finished uses its dutAddressSource to format the
        ' found-device message, so later changes on the instrument are not seen by this unit.
        GetBTConnectionConfig()

        mBGW = New ComponentModel.BackgroundWorker
        AddHandler mBGW.DoWork, AddressOf StartWork
        AddHandler mBGW.ProgressChanged, AddressOf UpdateSignalled
        AddHandler mBGW.RunWorkerCompleted, AddressOf Finished
        mBGW.WorkerReportsProgress = True
        mBGW.WorkerSupportsCancellation = True

    End Sub

    Private Sub GetBTConnectionConfig()
        mExeMT8855A.GetBluetoothConfiguration(BTConfig)
    End Sub

    ''' <summary>
    ''' Begins the test case unit
    ''' </summary>
    Public Sub Start() Implements ITestCaseUnit.Start
        ' The handlers are attached before the worker starts, so updates raised during
        ' PerformInquiry are caught. They stay attached until Dispose.
        AddHandler mExeMT8855A.TestSetCommunicationFailure, AddressOf TestSetCommsFailure
        AddHandler mExeMT8855A.TestSetStatusReport, AddressOf TestSetStatusReport
        AddHandler mExeMT8855A.BluetoothInquiryUpdate, AddressOf TestSetInquiryUpdate
        AddHandler mExeMT8855A.DutBluetoothInfoUpdate, AddressOf TestSetDUTInfoUpdate

        mBGW.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Halts the test case unit as soon as possible
    ''' </summary>
    Public Sub [Stop]() Implements ITestCaseUnit.Stop
        mStopped = True
    End Sub

    Private Sub UpdateSignalled(ByVal sender As Object, ByVal e As ComponentModel.ProgressChangedEventArgs)
        RaiseEvent StatusEvent(Me, CType(e.UserState, TestCaseUnitStatusEventArgs))
    End Sub

    Private Sub StartWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim invalidSettings As New List(Of MT8855.InvalidSettingInfo)

        mBGW.ReportProgress(50, New TestCaseUnitStatusEventArgs( _
                            TestCaseUnitStatusType.Started, _
                            0, "Inquiry Started"))
        If (mExeMT8855A.PerformInquiry = MT8855.StatusCode.OK) Then

            ' Wait for inquiry to happen.

            Dim sw As Stopwatch = Stopwatch.StartNew
            Dim shouldStop As Boolean
            Dim timeElapsed As TimeSpan
            ' The flags are polled every 100 ms, so Stop is noticed within about that time.
            Do
                System.Threading.Thread.Sleep(100)
                shouldStop = mFailed Or mInquiryTimedOut Or mInquiryComplete
                timeElapsed = sw.Elapsed
            Loop Until shouldStop Or timeElapsed.TotalSeconds > DEFAULT_CONNECT_TIMEOUT_SECONDS Or mStopped

            ' If the user has stopped the test case unit we must cancel the inquiry before exiting.
            If (mStopped = True) Then
                ' Listeners may see Stopped twice: once from this report and once from Finished.
                mBGW.ReportProgress(50, New TestCaseUnitStatusEventArgs( _
                                    TestCaseUnitStatusType.Stopped, _
                                    0, "Cancelled Inquiry"))
                If (mExeMT8855A.CancelInquiry <> MT8855.StatusCode.OK) Then
                    ' Mark the test as failed if the core has failed to cancel the inquiry for some reason.
                    mFailed = True
                End If
            End If
        Else
            mFailed = True
        End If
    End Sub

    ''' <summary>
    ''' Called when the background worker has completed the inquiry
    ''' </summary>
    Private Sub Finished(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        ' This is three tabs of indentation. The Stopped message uses one tab.
        Dim padding As String = New String(ControlChars.Tab, 3)
        ' Precedence is failure, then Stop, then inquiry complete, then the instrument's timeout.
        ' A Cancelled update after CancelInquiry sets mInquiryComplete, so the completed branch
        ' is skipped when the unit was stopped.
        If mFailed OrElse e.Error IsNot Nothing Then
            RaiseEvent StatusEvent(Me, _
                                    New TestCaseUnitStatusEventArgs( _
                                    TestCaseUnitStatusType.Failed, _
                                    0, padding & "@ER[Inquiry Failed]."))
        ElseIf mInquiryComplete AndAlso Not mStopped Then ' Inquiry completed
            If mDeviceFound Then
                If DUTDevice.IsValid Then
                    ' An address source other than Address or FriendlyName raises no status event.
                    If BTConfig.dutAddressSource = MT8855.BluetoothDutAddressSource.Address Then
                        RaiseEvent StatusEvent(Me, _
                                                            New TestCaseUnitStatusEventArgs( _
                                                            TestCaseUnitStatusType.Completed, _
                                                            0, padding & String.Format("Device Found ({0})", DUTDevice.address)))
                    ElseIf BTConfig.dutAddressSource = MT8855.BluetoothDutAddressSource.FriendlyName Then
                        RaiseEvent StatusEvent(Me, _
                                                            New TestCaseUnitStatusEventArgs( _
                                                            TestCaseUnitStatusType.Completed, _
                                                            0, padding & String.Format("Device Found ({0}: {1})", DUTDevice.address, DUTDevice.friendlyName)))
                    End If
                Else
                    ' An invalid address still reports Completed, and only the text marks it.
                    RaiseEvent StatusEvent(Me, _
                                        New TestCaseUnitStatusEventArgs( _
                                        TestCaseUnitStatusType.Completed, _
                                        0, padding & "@ER[Device Found (Invalid Address)]"))
                End If
            Else
                ' An inquiry that ends with no stored result is a failure.
                RaiseEvent StatusEvent(Me, _
                                    New TestCaseUnitStatusEventArgs( _
                                    TestCaseUnitStatusType.Failed, _
                                    0, padding & "@ER[No Device Found]."))
            End If
        ElseIf mStopped Then
            RaiseEvent StatusEvent(Me, _
                                    New TestCaseUnitStatusEventArgs( _
                                    TestCaseUnitStatusType.Stopped, _
                                    0, ControlChars.Tab & "Stopped."))
        ElseIf mInquiryTimedOut Then
            RaiseEvent StatusEvent(Me, _
                                    New TestCaseUnitStatusEventArgs( _
                                    TestCaseUnitStatusType.TimedOut, _
                                    0, padding & "@ER[Inquiry Timed Out]."))
        Else
            RaiseEvent StatusEvent(Me, _
                                    New TestCaseUnitStatusEventArgs( _
                                    TestCaseUnitStatusType.Failed, _
                                    0, padding & "@ER[Inquiry Failed]."))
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
    ''' The DUT Info (Friendly Name/BD Address) has been updated
    ''' </summary>
    Private Sub TestSetDUTInfoUpdate(ByVal sender As MT8855, _
                                     ByVal e As DutBluetoothInfoUpdateEventArgs)

        ' Info updates refresh the stored device in the same way as inquiry results do.
        GetDeviceInfo()
    End Sub

    ''' <summary>
    ''' The inquiry state has changed
    ''' </summary>
    Private Sub TestSetInquiryUpdate(ByVal sender As MT8855, _
                                        ByVal e As BluetoothInquiryUpdateEventArgs)
        ' Aborted, Cancelled and Completed end the wait through mInquiryComplete. Completed and
        ' DeviceFound refresh the device. Other statuses are ignored.
        Select Case e.InquiryStatus

            Case MT8855.BluetoothInquiryStatus.Aborted
                mInquiryComplete = True

            Case MT8855.BluetoothInquiryStatus.Cancelled
                mInquiryComplete = True

            Case MT8855.BluetoothInquiryStatus.Completed
                GetDeviceInfo()
                mInquiryComplete = True

            Case MT8855.BluetoothInquiryStatus.DeviceFound
                GetDeviceInfo()

            Case MT8855.BluetoothInquiryStatus.TimedOut
                mInquiryTimedOut = True

        End Select

    End Sub

    ''' <summary>
    ''' Only the first inquiry result is kept, and each call overwrites the stored one. A Nothing or
    ''' empty list leaves any earlier result and mDeviceFound untouched.
    ''' </summary>
    Private Sub GetDeviceInfo()

        If mExeMT8855A.InquiryResults IsNot Nothing Then

            If (mExeMT8855A.InquiryResults.Count > 0) Then

                mDUTDevice = mExeMT8855A.InquiryResults.Item(0)
                mDeviceFound = True

            End If
        End If
    End Sub

#End Region


#Region " IDisposable Support "
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' This detaches the four handlers added in Start, so the instrument no longer
                ' calls this unit.
                If mExeMT8855A IsNot Nothing Then
                    RemoveHandler mExeMT8855A.TestSetCommunicationFailure, AddressOf TestSetCommsFailure
                    RemoveHandler mExeMT8855A.TestSetStatusReport, AddressOf TestSetStatusReport
                    RemoveHandler mExeMT8855A.BluetoothInquiryUpdate, AddressOf TestSetInquiryUpdate
                    RemoveHandler mExeMT8855A.DutBluetoothInfoUpdate, AddressOf TestSetDUTInfoUpdate
                End If
            End If

        End If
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
