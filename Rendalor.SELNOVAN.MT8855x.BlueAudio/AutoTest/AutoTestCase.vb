Imports Rendalor.SELNOVAN.MT8855x.TestSet

Namespace AutoTest
''' <summary>
''' Holds one test case's instrument configuration and runs it as a chain of test case units. Each
''' unit is started only when the previous one reports Completed, so ExecuteTestCase returns while
''' the run is still going.
''' </summary>
<Serializable()> Public Class AutoTestCase

    Const mDefaultTestCaseName As String = "New Test Case"

    Public Enum AutoTestCaseStage
        Stopped
        Failed
        TestCaseComplete
        DisableUI
        EnableUI
    End Enum

    ''' <summary>
    ''' These events are Shared, so a subscriber receives them from every AutoTestCase; the sender
    ''' tells the instances apart.
    ''' </summary>
    Public Shared Event TestCaseEvent(ByVal sender As AutoTestCase, ByVal e As AutoTestCaseStage)
    Public Shared Event UpdateMessage(ByVal txt As String)

    Private mEnabled As Boolean
    Private mName As String


    Private mExecutingMT8855 As MT8855

    Private configMT8855 As MT8855       ' The MT8855 specific for this TestCase
    Public ReadOnly Property DUTInfo() As MT8855.DutBluetoothInfo
        Get
            Return mDUTInfo
        End Get
    End Property
    Public Property LoopCounter() As Integer
        Get
            Return mLoopCounter
        End Get
        Set(ByVal value As Integer)
            mLoopCounter = value
        End Set
    End Property

    Public ReadOnly Property Configuration() As MT8855
        Get
            Return configMT8855
        End Get
    End Property

    ''' <summary>
    ''' The setter does nothing when Configuration is Nothing. The invalid-setting list it fills is
    ''' local and is dropped.
    ''' </summary>
    Public Property InstrSettings() As MT8855.InstrumentSettings
        Get
            Dim config As New MT8855.InstrumentSettings
            Configuration.GetInstrumentConfiguration(config)
            Return config
        End Get
        Set(ByVal value As MT8855.InstrumentSettings)
            If Not Configuration Is Nothing Then
                Dim invalidList As New List(Of MT8855.InvalidSettingInfo)
                Configuration.SetInstrumentConfiguration(value, invalidList)
            End If
        End Set
    End Property
    Private testCaseConfig As MT8855.InstrumentSettings

    Private invalidList As New List(Of MT8855.InvalidSettingInfo)
    Private mDUTInfo As MT8855.DutBluetoothInfo        ' Bluetooth Address of the DUT
    ''' <summary>
    ''' Handed to StartMeasurementsTCUnit when the execution list is built.
    ''' </summary>
    Private mLoopCounter As Integer = 1             ' The loop counter (default to 1)
    Private mStopped As Boolean = False             ' Stopped flag

    Private mTestResults As List(Of AutoTestCaseResult)

    Public Sub New()
        configMT8855 = New MT8855
        mName = mDefaultTestCaseName
        mEnabled = True
    End Sub

    Public Sub New(ByVal name As String, ByVal enabled As Boolean)
        configMT8855 = New MT8855
        mName = name
        mEnabled = enabled
    End Sub

    Public Property Name() As String
        Get
            Return mName
        End Get
        Set(ByVal value As String)
            mName = value
        End Set
    End Property
    Public Property Enabled() As Boolean
        Get
            Return mEnabled
        End Get
        Set(ByVal value As Boolean)
            mEnabled = value
        End Set
    End Property
    Public ReadOnly Property Results() As List(Of AutoTestCaseResult)
        Get
            Return mTestResults
        End Get
    End Property

    Private mTestCaseUnits As List(Of ITestCaseUnit)
    Private mTestCaseUnitIndex As Integer
    Private mBTAddress As MT8855.BluetoothAddress
    ''' <summary>
    ''' Results stays Nothing until a measurement unit completes, so it is Nothing after a run that
    ''' fails or stops earlier.
    ''' </summary>
    Public Sub ExecuteTestCase(ByVal mt8855TestSet As MT8855)
        mStopped = False                ' Reset the stopped flag
        mExecutingMT8855 = mt8855TestSet
        mTestResults = Nothing          ' Destroy the results

        ' Create a copy of the instrument Configuration that we will be modifying
        configMT8855.GetInstrumentConfiguration(testCaseConfig)

        ' Create the list of test case units
        CreateExecutionList()

        ' Process the first TCU
        ProcessNextTestCaseUnit()

    End Sub

    ''' <summary>
    ''' Only valid once ExecuteTestCase has started a unit; ITCU is Nothing before that.
    ''' </summary>
    Public Sub StopTestCase()
        ITCU.Stop()
    End Sub

    ''' <summary>
    ''' Order matters: an existing link is dropped before the configuration is applied, and the DUT
    ''' address is settled before ConnectDUTTCUnit runs. The list always holds at least the
    ''' configuration and measurement units.
    ''' </summary>
    Private Sub CreateExecutionList()
        ' Create the list
        mTestCaseUnits = New List(Of ITestCaseUnit)
        mTestCaseUnitIndex = 0

        ' CONNECT DUT ==============================================
        ' Bluetooth connect to DUT (if appropriate)
        ' Terminate existing links
        ' SET UP ==================================================
        ' Set up the test set ready this test case
        ' Find the Device (if appropriate)
        ' Start measurement 
        ' measurements
        ' DISCONNECT DUT ====================================================
        ' Disconnect BT (if needed)

        ' Create test case units

        ' CONNECT DUT ==============================================
        ' Terminate existing links (if appropriate)
        If ((mExecutingMT8855.ConnectionState = MT8855.BluetoothConnectionState.Connected) OrElse (mExecutingMT8855.ConnectionState = MT8855.BluetoothConnectionState.Connecting)) Then
            mTestCaseUnits.Add(New DisconnectDUTTCUnit)      ' Disconnect (if needed)
        End If


        ' SET UP ==================================================
        ' Set up the test set ready this test case
        mTestCaseUnits.Add(New SetConfigurationTCUnit(testCaseConfig))

        If testCaseConfig.bluetoothConfig.bluetoothConnectionEnabled Then
            ' With a non-zero address source, mBTAddress comes from the inquiry only if a device
            ' is found. Otherwise it keeps the value left by an earlier run.
            If testCaseConfig.bluetoothConfig.dutAddressSource <> 0 Then
                ' Find the Device (if appropriate)
                mTestCaseUnits.Add(New PerformInquiryTCUnit)
            Else
                ' Set the BT address of the DUT
                mBTAddress = testCaseConfig.bluetoothConfig.dutAddress
            End If

            mTestCaseUnits.Add(New ConnectDUTTCUnit)
        End If


        ' Start measurement 
        mTestCaseUnits.Add(New StartMeasurementsTCUnit(mLoopCounter))

        ' DISCONNECT DUT ====================================================
        'Disconnect BT (if needed)
        If testCaseConfig.bluetoothConfig.bluetoothConnectionEnabled Then
            mTestCaseUnits.Add(New DisconnectDUTTCUnit)          ' Disconnect
        End If

    End Sub
    ''' <summary>
    ''' Replaces the execution list after a stop. It holds at most a disconnect unit and is empty
    ''' when no link is up.
    ''' </summary>
    Private Sub CreateClearDownList()
        ' Create the list
        mTestCaseUnits = New List(Of ITestCaseUnit)
        ' ITCUnitCompleted raises the index before starting a unit, so begin one below the first
        mTestCaseUnitIndex = -1

        ' Terminate existing links (if appropriate)
        If ((mExecutingMT8855.ConnectionState = MT8855.BluetoothConnectionState.Connected) OrElse (mExecutingMT8855.ConnectionState = MT8855.BluetoothConnectionState.Connecting)) Then
            mTestCaseUnits.Add(New DisconnectDUTTCUnit)
            ' Disconnect (if needed)
        End If
    End Sub


    ''' <summary>
    ''' A local variable to hold the ITCU that is currently executing
    ''' </summary>
    ''' <remarks></remarks>
    Private ITCU As ITestCaseUnit
    ''' <summary>
    ''' Only ConnectDUTTCUnit gets the DUT address; every other unit gets Nothing.
    ''' </summary>
    Private Sub ProcessNextTestCaseUnit()
        If (mTestCaseUnitIndex >= mTestCaseUnits.Count) Then
            Throw New System.Exception("TestCaseUnit Index is greater than the number of worker units in the list")
        End If

        ' Get the required Testcase unit
        ITCU = mTestCaseUnits(mTestCaseUnitIndex)

        ' Add our events
        AddHandler ITCU.StatusEvent, AddressOf ITCUStatusEventHandler

        ' Initialise and start
        If TypeOf (ITCU) Is ConnectDUTTCUnit Then
            ITCU.Init(mExecutingMT8855, mBTAddress)
        Else
            ITCU.Init(mExecutingMT8855, Nothing)
        End If

        ITCU.Start()
    End Sub
    ''' <summary>
    ''' Started begins a new progress line with "...". Every other status is tagged "SAMELINE" so
    ''' the text can be appended to the current line.
    ''' </summary>
    Private Sub ITCUStatusEventHandler(ByVal sender As Object, ByVal e As TestCaseUnitStatusEventArgs)

        ' Are we on the same line or a new line?
        Dim sameline As String
        If (e.Status = TestCaseUnitStatusType.Started) Then
            ' Definitely a new line
            sameline = "..."
        Else
            ' Possibly the same line
            sameline = "SAMELINE"
        End If

        ' Update of progress
        RaiseEvent UpdateMessage(CStr(e.Object) & sameline)

        Select Case e.Status

            Case TestCaseUnitStatusType.Completed
                ' Must run before ITCUnitCompleted disposes the sender and starts the next unit,
                ' because the inquiry result supplies the address that ConnectDUTTCUnit is given.
                ITCUnitTidyUpAfterComplete(sender)
                ITCUnitCompleted()

            Case TestCaseUnitStatusType.Failed
                ITCUnitFailed()

            Case TestCaseUnitStatusType.Stopped
                ' A stopped unit hands on what it finished, as a completed one does.
                ITCUnitTidyUpAfterComplete(sender)
                ITCUnitStopped()

            Case TestCaseUnitStatusType.Started
                ' Inform the framework to disable the UI (the call connecting bit)
                If TypeOf sender Is ConnectDUTTCUnit Then
                    RaiseEvent TestCaseEvent(Me, AutoTestCaseStage.DisableUI)
                End If

            Case TestCaseUnitStatusType.TimedOut
                ITCUnitFailed()

            Case TestCaseUnitStatusType.Update

            Case TestCaseUnitStatusType.Waiting

        End Select
    End Sub

    ''' <summary>
    ''' All remaining units are dropped unrun, including any disconnect at the end of the list.
    ''' </summary>
    Private Sub ITCUnitFailed()
        ' The test case Unit has failed. This test case is terminated.

        ' Dispose of the individual ITCUs (just in case)
        ClearITCUList()

        ' report details through TestCaseEvent
        RaiseEvent TestCaseEvent(Me, AutoTestCaseStage.Failed)
    End Sub
    ''' <summary>
    ''' mStopped is set before ITCUnitCompleted so the final event is Stopped instead of
    ''' TestCaseComplete.
    ''' </summary>
    Private Sub ITCUnitStopped()

        ' The test case has been stopped by the framework.
        mStopped = True

        ' Dispose of the individual ITCUs
        ClearITCUList()

        ' Build the clear down list
        CreateClearDownList()

        ' Complete the unit
        ITCUnitCompleted()

    End Sub
    Private Sub ITCUnitTidyUpAfterComplete(ByVal sender As Object)
        If (TypeOf sender Is PerformInquiryTCUnit) Then
            ' BT device search complete
            ITCUnitInquiryComplete(sender)

        ElseIf (TypeOf sender Is ConnectDUTTCUnit) Then
            ' BT Connection complete
            ' Inform the framework to enabled the UI (the call connecting bit)
            RaiseEvent TestCaseEvent(Me, AutoTestCaseStage.EnableUI)

        ElseIf (TypeOf sender Is StartMeasurementsTCUnit) Then
            ' Measurements complete
            ITCUnitMeasurementsComplete(DirectCast(sender, StartMeasurementsTCUnit).Results)
        End If
    End Sub
    Private Sub ITCUnitInquiryComplete(ByVal InquiryUnit As PerformInquiryTCUnit)
        If (InquiryUnit.DUTDeviceFound = True) Then
            mBTAddress = InquiryUnit.DUTDevice.address
        End If
    End Sub
    Private Sub ITCUnitMeasurementsComplete(ByVal results As List(Of AutoTestCaseResult))

        ' Copy the results from the TCU into the local results
        mTestResults = results
        DisplayTestPassedFailedText()

        ' After the test case is complete we must obtain the Bluetooth information (as the results page needs it)
        If testCaseConfig.bluetoothConfig.bluetoothConnectionEnabled Then
            ' Read only when Bluetooth is enabled; otherwise DUTInfo keeps the value from an
            ' earlier run.
            mDUTInfo = mExecutingMT8855.DutBluetoothInformation
        End If
    End Sub

    ''' <summary>
    ''' Prints Passed only when at least one result carries limit data and all such results are
    ''' PASS. For example, PASS, NOT_SET and FAIL prints Failed. With no limit data nothing is
    ''' printed.
    ''' </summary>
    Private Sub DisplayTestPassedFailedText()
        ' Is there any limit check data in this test case
        Dim limitCheckFailed As Boolean = False
        Dim haveLimitCheckData As Boolean = False

        For Each item As AutoTestCaseResult In mTestResults
            If (Not (item.limitCheckStatus = TestSet.MT8855.MeasurementResultLimitCheckStatus.NOT_SET)) And (Not (item.limitCheckStatus = TestSet.MT8855.MeasurementResultLimitCheckStatus.MT_NO_LIMIT_AVAILABLE)) Then
                haveLimitCheckData = True
                If (Not (item.limitCheckStatus = TestSet.MT8855.MeasurementResultLimitCheckStatus.PASS)) Then
                    limitCheckFailed = True
                End If
            End If
        Next

        ' If we have Limit Check data on this test case then display it's results
        If (haveLimitCheckData) Then
            If limitCheckFailed Then
                RaiseEvent UpdateMessage("Measurements:" & New String(ControlChars.Tab, 4) & "@ER[Failed]")
            Else
                RaiseEvent UpdateMessage("Measurements:" & New String(ControlChars.Tab, 4) & "@EG[Passed]")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Nothing entries are skipped. The list is left empty, so the index no longer points at a
    ''' unit.
    ''' </summary>
    Private Sub ClearITCUList()
        ' Dispose of the individual ITCUs
        For Each item As ITestCaseUnit In mTestCaseUnits
            If Not item Is Nothing Then
                item.Dispose()
            End If
        Next

        ' Do a clear
        mTestCaseUnits.Clear()
    End Sub
    ''' <summary>
    ''' The handler is removed before Dispose, so later events from the finished unit are not
    ''' handled.
    ''' </summary>
    Private Sub ITCUnitCompleted()
        ' Remove the event handlers
        RemoveHandler ITCU.StatusEvent, AddressOf ITCUStatusEventHandler

        ' Destroy the TestCaseUnit
        ITCU.Dispose()

        ' Increment the index
        mTestCaseUnitIndex += 1

        ' If all tasks are complete then report
        ' Is there another TestCase in the List
        If (mTestCaseUnitIndex < mTestCaseUnits.Count) Then
            ' Now do the next one in the list
            ProcessNextTestCaseUnit()
        Else
            ' Have we been manually stopped?
            If (mStopped) Then
                RaiseEvent TestCaseEvent(Me, AutoTestCaseStage.Stopped)
            Else
                RaiseEvent TestCaseEvent(Me, AutoTestCaseStage.TestCaseComplete)
            End If
        End If
    End Sub

End Class
End Namespace
