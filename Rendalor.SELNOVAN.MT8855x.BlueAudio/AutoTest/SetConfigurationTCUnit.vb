Option Explicit On
Option Strict On

Imports Rendalor.SELNOVAN.MT8855x.TestSet

Namespace AutoTest
''' <summary>
''' Test case unit that performs a configuration with the MT8855A 
''' </summary>
Public Class SetConfigurationTCUnit
    Implements ITestCaseUnit
    Implements IDisposable

#Region " Variables "

    Private mBGW As ComponentModel.BackgroundWorker

    Private mFailed As Boolean = False
    Private mStopped As Boolean = False

    Private mExeMT8855A As MT8855

    ''' <summary>
    ''' This is stored at construction and passed as given to SetInstrumentConfiguration.
    ''' </summary>
    Private mConfiguration As MT8855.InstrumentSettings
    Public Event StatusEvent As ITestCaseUnit.StatusEventEventHandler _
        Implements ITestCaseUnit.StatusEvent

#End Region


#Region " Methods "

    ''' <summary>
    ''' The configuration is fixed per instance, because neither Init nor Start takes a new one.
    ''' </summary>
    Public Sub New(ByVal config As MT8855.InstrumentSettings)
        mConfiguration = config
    End Sub

    ''' <summary>
    ''' Initialises the test case unit
    ''' </summary>
    ''' <param name="executingMT8855A">MT8855 instance to use for test case</param>
    Public Sub Init(ByVal executingMT8855A As MT8855, ByVal obj As Object) Implements ITestCaseUnit.Init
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
        ' No connection handler is needed. The outcome comes from the return status of
        ' SetInstrumentConfiguration and from any failure event raised while the call runs.
        AddHandler mExeMT8855A.TestSetCommunicationFailure, AddressOf TestSetCommsFailure
        AddHandler mExeMT8855A.TestSetStatusReport, AddressOf TestSetStatusReport

        mBGW.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Halts the test case unit as soon as possible
    ''' </summary>
    Public Sub [Stop]() Implements ITestCaseUnit.Stop
        ' This changes only the reported outcome, and SetInstrumentConfiguration is not
        ' interrupted.
        mStopped = True
    End Sub

    Private Sub UpdateSignalled(ByVal sender As Object, ByVal e As ComponentModel.ProgressChangedEventArgs)
        RaiseEvent StatusEvent(Me, CType(e.UserState, TestCaseUnitStatusEventArgs))
    End Sub

    Private Sub StartWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim invalidSettings As New List(Of MT8855.InvalidSettingInfo)

        mBGW.ReportProgress(50, New TestCaseUnitStatusEventArgs( _
                        TestCaseUnitStatusType.Started, _
                        0, "Configuring MT8855A"))

        ' Any status other than OK fails the unit. Nothing waits afterwards, so the worker ends as
        ' soon as this call returns.
        If (mExeMT8855A.SetInstrumentConfiguration(mConfiguration, invalidSettings) <> MT8855.StatusCode.OK) Then
            mFailed = True
        End If

    End Sub

    Private Sub Finished(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        ' Failure outranks Stop. A Stop that arrives while the configuration succeeds is still
        ' reported as Stopped, not Configured.
        If mFailed OrElse e.Error IsNot Nothing Then
            RaiseEvent StatusEvent(Me, _
                                    New TestCaseUnitStatusEventArgs( _
                                    TestCaseUnitStatusType.Failed, _
                                    0, New String(ControlChars.Tab, 2) & "@ER[Failed]."))
        ElseIf mStopped Then
            RaiseEvent StatusEvent(Me, _
                        New TestCaseUnitStatusEventArgs( _
                        TestCaseUnitStatusType.Stopped, _
                        0, ControlChars.Tab & "Stopped."))
        Else
            RaiseEvent StatusEvent(Me, _
                                    New TestCaseUnitStatusEventArgs( _
                                    TestCaseUnitStatusType.Completed, _
                                    0, New String(ControlChars.Tab, 2) & "Configured."))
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


#End Region

#Region " IDisposable Support "
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' This detaches the two handlers added in Start.
                If (mExeMT8855A IsNot Nothing) Then
                    RemoveHandler mExeMT8855A.TestSetCommunicationFailure, AddressOf TestSetCommsFailure
                    RemoveHandler mExeMT8855A.TestSetStatusReport, AddressOf TestSetStatusReport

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
