Imports Rendalor.SELNOVAN.MT8855x.TestSet

Namespace AutoTest
    ''' <summary>
    ''' Runs as a stage machine. ProcessStage advances synchronously until a test case has been
    ''' started, then returns. Each TestCaseEventHandler call moves the stage on and runs
    ''' ProcessStage again, until ExitTestPlan.
    ''' </summary>
    <Serializable()> _
    Public Class AutoTestPlan

#Region "Test Plan Stage"
        Protected Enum AutoTestPlanStage
            StopTestPlan
            Stopped
            Start
            ExecuteNextTestCase
            TestCaseComplete
            CompletedTestCases
            ExitTestPlan
            Failed
            WaitingForEvent
            TestPlanComplete
            DisableUI
            EnableUI
        End Enum
#End Region

#Region "Raise Events"
        Protected Event TestPlanEvent(ByVal sender As AutoTestPlan, ByVal e As AutoTestPlanStage)
        Protected Event UpdateMessage(ByVal text As String)
#End Region

        Private Const mDefaultTestPlanName As String = "New Test Plan"
        ''' <summary>
        ''' ExecuteNextTestCase increments the index before reading it, so starting at -1 makes the
        ''' first case index 0.
        ''' </summary>
        Private Const mTestCaseIndexStart As Integer = -1

        Private mName As String

        Private mExecutingMT8855 As MT8855

        Private originalConfig As MT8855.InstrumentSettings
        Private invalidlist As List(Of MT8855.InvalidSettingInfo)

        ''' <summary>
        ''' Starting at Stopped makes Running False before the first StartTestPlan.
        ''' </summary>
        Protected mStage As AutoTestPlanStage = AutoTestPlanStage.Stopped
        Private mAbort As Boolean = False
        Private mErrorState As Boolean = False

        Protected mTestCases As List(Of AutoTestCase)
        Private mTestCaseIndex As Integer

        Private mTestCase As AutoTestCase
        Private mTestReport As AutoTestPlanReport

        Public ReadOnly Property ErrorState() As Boolean
            Get
                Return mErrorState
            End Get
        End Property

        Public ReadOnly Property Running() As Boolean
            Get
                ' Only Stopped and ExitTestPlan count as not running, so Failed and
                ' WaitingForEvent both report True.
                If mStage = AutoTestPlanStage.Stopped Or mStage = AutoTestPlanStage.ExitTestPlan Then
                    Return False
                Else
                    Return True
                End If
            End Get
        End Property

        Public Property TestCases() As List(Of AutoTestCase)
            Get
                Return mTestCases
            End Get
            Set(ByVal value As List(Of AutoTestCase))
                mTestCases = value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return mName
            End Get
            Set(ByVal value As String)
                mName = value
            End Set
        End Property

        Public ReadOnly Property TestReport() As AutoTestPlanReport
            Get
                Return mTestReport
            End Get
        End Property


        Protected Property Stage() As AutoTestPlanStage
            Get
                Return mStage
            End Get
            Set(ByVal value As AutoTestPlanStage)
                'Don't change the stage if it's already stopped or failed
                If mStage <> AutoTestPlanStage.Failed And mStage <> AutoTestPlanStage.ExitTestPlan Then
                    ' Once the stage is Failed or ExitTestPlan, every write through this setter is
                    ' ignored. The check is repeated inside the lock so a concurrent write of
                    ' either value cannot be overwritten. Only direct writes to mStage leave those
                    ' stages.
                    SyncLock Me
                        'Don't change the stage if it's already stopped or failed
                        If mStage <> AutoTestPlanStage.Failed And mStage <> AutoTestPlanStage.ExitTestPlan Then
                            mStage = value
                        End If
                    End SyncLock
                End If
            End Set
        End Property

        Private Property TestCase() As AutoTestCase
            Get
                Return mTestCase
            End Get
            Set(ByVal value As AutoTestCase)
                mTestCase = value
            End Set
        End Property

        Public Sub New()
            ClearTestPlan()
        End Sub

        Public Sub ClearTestPlan()
            mName = "Test Plan"
            mTestCases = New List(Of AutoTestCase)
        End Sub

        ''' <summary>
        ''' Duplicates the test case at the given index (within the test plan) and adds the duplicate to the end of the test plan
        ''' </summary>
        ''' <param name="testCaseIndex">The index of the test case to duplicate</param>
        ''' <remarks></remarks>
        Public Sub DuplicateTestCase(ByVal testCaseIndex As Integer)

            Dim duplicateInvalidList As New List(Of MT8855.InvalidSettingInfo)
            ' The duplicate is only added after its name is chosen, so NameNewTestCase does not
            ' count it. testCaseIndex must be a valid index into mTestCases.
            Dim duplicatedTestCase As New AutoTestCase

            'Set the name for the new test case
            duplicatedTestCase.Name = NameNewTestCase(mTestCases(testCaseIndex).Name)

            'Set the enabled state for the new test case
            duplicatedTestCase.Enabled = mTestCases(testCaseIndex).Enabled

            'Set the instrument settings
            Dim mt8855Settings As New MT8855.InstrumentSettings
            ' Settings go through an intermediate InstrumentSettings instead of assigning the
            ' source Configuration object. Entries placed in duplicateInvalidList are not
            ' examined.
            mTestCases(testCaseIndex).Configuration.GetInstrumentConfiguration(mt8855Settings)
            duplicatedTestCase.Configuration.SetInstrumentConfiguration(mt8855Settings, duplicateInvalidList)

            'Add the new test case to the test plan
            mTestCases.Add(duplicatedTestCase)

        End Sub

        ''' <summary>
        ''' Starts the AutoTest Plan by initialising and executing the first test case
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub StartTestPlan(ByVal mt8855TestSet As MT8855)

            'Clear the stopflag
            mAbort = False

            ' This must be set before ProcessStage, because InitialiseTestPlan and CreateReport
            ' read the instrument.
            mExecutingMT8855 = mt8855TestSet


            'Clear the UI diag
            ClearUpdateMessages()

            'Set the first stage for executing the test plan
            mStage = AutoTestPlanStage.Start
            ' mStage is assigned directly above because the Stage setter ignores writes after a
            ' previous run has left Failed or ExitTestPlan. ProcessStage returns once the first
            ' enabled case has started, or after completion if none are enabled.
            ProcessStage()
        End Sub

        ''' <summary>
        ''' Stops the test plan and reverts to default settings
        ''' </summary>
        ''' <param name="failed">True if the Test Plan failed and needs shutdown</param>
        ''' <remarks></remarks>
        Public Sub StopTestPlan(ByVal failed As Boolean)

            'Set stage to stop test plan
            If failed Then
                ' This goes through the Stage setter, so it has no effect when the plan is already
                ' Failed or ExitTestPlan.
                Stage = AutoTestPlanStage.Failed
            Else
                ' The StopTestPlan stage calls TestCase.StopTestCase, so a case must already have
                ' been selected.
                Stage = AutoTestPlanStage.StopTestPlan
            End If

            'process the state
            ProcessStage()

        End Sub

        ''' <summary>
        ''' Returns a new test case name, with "(#)" in the title if a test case with the same name exists
        ''' </summary>
        ''' <param name="basicName">The basic name of the test case</param>
        ''' <returns>String containing the new, unique name for the test case</returns>
        ''' <remarks></remarks>
        Private Function NameNewTestCase(ByVal basicName As String) As String

            Dim nameExists As Boolean = False
            Dim highestNumber As Integer = 0

            'Get only the part of the test case name before any brackets
            If basicName.IndexOf("("c) >= 0 Then
                ' Keeps only the text before the first "(", e.g. "Tone(2)" becomes "Tone". A name
                ' with no "(" is unchanged.
                basicName = basicName.Remove(basicName.IndexOf("("c))
            End If

            'Search name of every test case
            For Each testCaseItem As AutoTestCase In mTestCases

                'Compare current test case name to default name for new test cases
                If testCaseItem.Name = basicName Then
                    ' Only an exact match counts as the name existing.
                    nameExists = True
                End If

                'Get the number at the end of the test case name
                Try
                    ' Contains matches substrings, so other names containing basicName also feed
                    ' highestNumber, e.g. "Tone Sweep(4)" for "Tone".
                    If testCaseItem.Name.Contains(basicName) Then
                        ' Parses the text between the first "(" and the first ")". Names without
                        ' brackets, or with non-numeric contents, throw and are skipped by the
                        ' empty Catch.
                        Dim testNum As Integer = CInt(testCaseItem.Name.Substring(testCaseItem.Name.IndexOf("("c) + 1, testCaseItem.Name.IndexOf(")"c) - (testCaseItem.Name.IndexOf("("c) + 1)))
                        If testNum > highestNumber Then
                            highestNumber = testNum
                        End If
                    End If
                Catch ex As Exception

                End Try

            Next

            'return a unique test case name, with "#" added if necessary
            If nameExists Or highestNumber > 0 Then
                ' Examples: with only "Tone" present the result is "Tone(1)". With "Tone" and
                ' "Tone(2)" present it is "Tone(3)". No space is inserted before the bracket.
                Return String.Format(basicName + "({0})", highestNumber + 1)
            Else
                Return basicName
            End If
        End Function

        ''' <summary>
        ''' Moves the test plan to the next stage and processes the stage
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub ProcessStage()

            'Process the required mStage information
            Do

                'Send update messages
                If Not Stage = AutoTestPlanStage.ExecuteNextTestCase Then
                    ' Skipped for ExecuteNextTestCase because that message reads TestCase.Name,
                    ' which is Nothing on the first pass. ExecuteNextTestCase sends it after
                    ' selecting the case.
                    SendUpdateMessage()
                End If

                Select Case Stage

                    Case AutoTestPlanStage.Start
                        'Initialise the testplan variables
                        InitialiseTestPlan()

                    ' A disabled case returns ExecuteNextTestCase, so the loop moves on without
                    ' leaving ProcessStage.
                    Case AutoTestPlanStage.ExecuteNextTestCase
                        'Cycle through the list of test cases - set stage to WaitingForEvent if execution of the test case starts
                        Stage = ExecuteNextTestCase()

                    Case AutoTestPlanStage.TestCaseComplete
                        ' A finished case loops straight on to the next one.
                        Stage = AutoTestPlanStage.ExecuteNextTestCase

                    Case AutoTestPlanStage.CompletedTestCases, AutoTestPlanStage.TestPlanComplete
                        'Process the completed test cases, return the MT8855A to it's original state
                        TestPlanComplete()

                        'Update the UI - Re-enable the front panel and update the display
                        Stage = AutoTestPlanStage.ExitTestPlan
                        ' Stage is already ExitTestPlan here, so nothing later can change it
                        ' through the setter.
                        RaiseEvent TestPlanEvent(Me, AutoTestPlanStage.ExitTestPlan)
                        RaiseEvent UpdateMessage("Test Plan Finished.")

                    ' A stopped plan takes the same completion path as a finished one, with the
                    ' report and restore.
                    Case AutoTestPlanStage.Stopped
                        'Process the stopped test
                        Stage = AutoTestPlanStage.TestPlanComplete 'Rather than maintain three similar routines, this case is treated like the testplancomplete - just an error to report.

                    Case AutoTestPlanStage.Failed
                        mErrorState = True
                        mStage = AutoTestPlanStage.TestPlanComplete

                    Case AutoTestPlanStage.WaitingForEvent
                        ' Leaves ProcessStage. The run resumes when the test case calls
                        ' TestCaseEventHandler.
                        Exit Do

                    Case AutoTestPlanStage.ExitTestPlan
                        Exit Do

                    Case AutoTestPlanStage.StopTestPlan
                        ' Only asks the case to stop. Completion then arrives as a Stopped event
                        ' through TestCaseEventHandler.
                        TestCase.StopTestCase()
                        Exit Do

                    Case Else
                        Throw New Exception(String.Format("Unknown Auto Test Plan Stage: {0}", Stage))

                End Select

                'exit the loop
                If Stage = AutoTestPlanStage.ExitTestPlan Then : Exit Do : End If
            Loop

        End Sub

        ''' <summary>
        ''' Executes the next test case in the test plan
        ''' </summary>
        ''' <remarks></remarks>
        Private Function ExecuteNextTestCase() As AutoTestPlanStage

            'Count the test cases and execute them
            mTestCaseIndex += 1

            'Check if this is past the last test case
            If mTestCaseIndex < TestCases.Count Then
                'Set the test case to the next one and expect some feedback from the instrument
                If TestCases(mTestCaseIndex).Enabled = True Then
                    ' TestCase must be set before SendUpdateMessage, which prints its name.
                    TestCase = TestCases(mTestCaseIndex)

                    SendUpdateMessage()

                    'Execute the test case
                    TestCase.ExecuteTestCase(mExecutingMT8855)

                    'Expect some feedback
                    Return AutoTestPlanStage.WaitingForEvent

                Else
                    'This test case is not enabled - go to the next test case
                    Return AutoTestPlanStage.ExecuteNextTestCase
                End If

            Else
                'There are no more test cases, End the test plan
                Return AutoTestPlanStage.CompletedTestCases
            End If


        End Function

        ''' <summary>
        ''' Returns the instrument to it's default state, summarises the test in the label, enables the UI, runs any dispose code in the test cases
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub TestPlanComplete()

            'Disable the UI
            RaiseEvent TestPlanEvent(Me, AutoTestPlanStage.DisableUI)

            'Add some parting info to the Diag (on a new line)
            If mTestReport.limitCheckStatus = MT8855.MeasurementResultLimitCheckStatus.NoApplicableLimitChecks Then
                'No limit checks were applied - no result line
            ElseIf mTestReport.limitCheckStatus = MT8855.MeasurementResultLimitCheckStatus.Pass Then
                ' Passed is only shown when at least one applicable limit check ran and none
                ' failed. Any other status except NoApplicableLimitChecks shows Failed.
                RaiseEvent UpdateMessage("Test Plan Result:" & New String(vbTab, 5) & "@EG[Passed]")
            Else
                RaiseEvent UpdateMessage("Test Plan Result:" & New String(vbTab, 5) & "@ER[Failed]")
            End If
            RaiseEvent UpdateMessage("")

            'Finalise the test plan report
            FinaliseReport()

            ' A case that reported Failed sets mErrorState, which skips both the disconnect and
            ' the configuration restore.
            If Not mErrorState Then

                'Disconnect from the DUT
                If mExecutingMT8855.ConnectionState = MT8855.BluetoothConnectionState.Connected OrElse mExecutingMT8855.ConnectionState = MT8855.BluetoothConnectionState.EstablishingConnection Then
                    RaiseEvent UpdateMessage("Disconnecting Bluetooth Connection...")

                    ' A True return is treated as a failed disconnect. The restore below still
                    ' runs afterwards.
                    If mExecutingMT8855.DisconnectFromDut Then
                        mErrorState = True
                        RaiseEvent UpdateMessage(New String(vbTab, 2) & "@ER[Failed].SAMELINE")
                    Else
                        RaiseEvent UpdateMessage(New String(vbTab, 2) & "Disconnected.SAMELINE")
                    End If

                End If


                'Configuration must follow call release or some
                'system parameters (such as link voltages in UMA)
                'may be changed that do not automatically revert.
                RaiseEvent UpdateMessage("Restoring MT8855A Configuration...")

                ' A True return is treated as a failed restore. Any invalid settings are collected
                ' in invalidlist.
                If mExecutingMT8855.SetInstrumentConfiguration(originalConfig, invalidlist) Then
                    mErrorState = True
                    RaiseEvent UpdateMessage(New String(vbTab, 2) & "@ER[Failed].SAMELINE")
                Else
                    RaiseEvent UpdateMessage(New String(vbTab, 2) & "Configured.SAMELINE")
                End If

            End If

            ' An error takes precedence over the stopped and complete outcomes.
            If mErrorState Then
                RaiseEvent TestPlanEvent(Me, AutoTestPlanStage.Failed)
            Else
                If Stage = AutoTestPlanStage.Stopped Then
                    RaiseEvent TestPlanEvent(Me, AutoTestPlanStage.Stopped)
                Else
                    RaiseEvent TestPlanEvent(Me, AutoTestPlanStage.TestPlanComplete)
                End If

            End If

        End Sub

        ''' <summary>
        ''' Finalises the AutoTestPlan report
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub FinaliseReport()

            'Get finished time and elapsed time
            mTestReport.FinishTime = System.DateTime.Now
            ' StartTime is taken in CreateReport, so the elapsed time excludes the disconnect and
            ' the restore that follow FinaliseReport.
            mTestReport.ElapsedTime = mTestReport.FinishTime.Subtract(mTestReport.StartTime)

            'Store times as strings for csv storage
            mTestReport.reportFinishTime = mTestReport.FinishTime.ToLongTimeString

            'Elapsed time
            Dim hourString As String = "Hour"
            Dim minuteString As String = "Minute"
            Dim secondString As String = "Second"

            ' A unit name is plural unless its count is exactly 1, including 0, e.g. "0 Minutes".
            If mTestReport.ElapsedTime.Hours <> 1 Then
                hourString = hourString + "s"
            End If

            If mTestReport.ElapsedTime.Minutes <> 1 Then
                minuteString = minuteString + "s"
            End If

            If mTestReport.ElapsedTime.Seconds <> 1 Then
                secondString = secondString + "s"
            End If

            Dim elapsedTime As String

            ' Leading zero units are omitted. Examples: 65 s gives "1 Minute, 5 Seconds", and 3605
            ' s gives "1 Hour, 0 Minutes, 5 Seconds". Hours is the 0-23 component, so whole days
            ' are not shown.
            If mTestReport.ElapsedTime.Hours > 0 Then
                elapsedTime = String.Format("{0} {1}, {2} {3}, {4} {5}", mTestReport.ElapsedTime.Hours, hourString, mTestReport.ElapsedTime.Minutes, minuteString, mTestReport.ElapsedTime.Seconds, secondString)
            ElseIf mTestReport.ElapsedTime.Minutes > 0 Then
                elapsedTime = String.Format("{0} {1}, {2} {3}", mTestReport.ElapsedTime.Minutes, minuteString, mTestReport.ElapsedTime.Seconds, secondString)
            Else
                elapsedTime = String.Format("{0} {1}", mTestReport.ElapsedTime.Seconds, secondString)
            End If


            mTestReport.reportElapsedTime = elapsedTime

            ' Find a valid DUT address.
            Dim config As New MT8855.BluetoothConfiguration

            ' The first enabled case with a Bluetooth connection and valid DUTInfo supplies the
            ' DUT details. If there is none, the "N/A" values from CreateReport remain.
            If Not (mTestCases Is Nothing) Then
                Dim caseIndex As Integer = 0
                For Each test As AutoTestCase In mTestCases
                    test.Configuration.GetBluetoothConfiguration(config)
                    If (config.bluetoothConnectionEnabled AndAlso test.Enabled) Then
                        If (test.DUTInfo.IsValid) Then
                            ' caseIndex counts alongside the loop, so it refers to the same case
                            ' as test.
                            mTestReport.dutInformation.bluetoothAddress = mTestCases(caseIndex).DUTInfo.address.ToString()
                            mTestReport.dutInformation.bluetoothFriendlyName = mTestCases(caseIndex).DUTInfo.friendlyName
                            Exit For
                        End If
                    End If
                    caseIndex = caseIndex + 1
                Next
            End If
        End Sub

        ''' <summary>
        ''' Creates the initial report
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub CreateReport()

            mTestReport = New AutoTestPlanReport
            mTestReport.testCaseResults = New List(Of AutoTestCaseResult)

            ' The status starts as NoApplicableLimitChecks, and StoreResults only promotes it to
            ' Pass or TestFailed.
            mTestReport.limitCheckStatus = MT8855.MeasurementResultLimitCheckStatus.NoApplicableLimitChecks
            mTestReport.testPlanName = Me.Name

            ' "D" is the long date pattern of the current culture.
            mTestReport.reportDate = Now.Date.ToString("D")

            Dim curAssembly As System.Reflection.Assembly
            curAssembly = System.Reflection.Assembly.GetEntryAssembly()

            mTestReport.softwareVersion = curAssembly.GetName().Version.ToString

            ' Elapsed time is measured from here.
            mTestReport.StartTime = System.DateTime.Now
            mTestReport.reportStartTime = mTestReport.StartTime.ToLongTimeString

            'Set test set Bluetooth address
            mTestReport.testSetInformation.bluetoothAddress = mExecutingMT8855.BTAddress
            mTestReport.testSetInformation.firmwareVersion = mExecutingMT8855.SystemVersion
            mTestReport.testSetInformation.serialNumber = mExecutingMT8855.Serial

            ' These defaults stay unless FinaliseReport finds a valid DUT.
            mTestReport.dutInformation.bluetoothAddress = "N/A"
            mTestReport.dutInformation.bluetoothFriendlyName = "N/A"
        End Sub

        ''' <summary>
        ''' Initialises the AutoTest Plan
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub InitialiseTestPlan()

            'Disable the UI (a)
            RaiseEvent TestPlanEvent(Me, AutoTestPlanStage.Start)

            ' A fresh list for each run receives the invalid settings reported when originalConfig
            ' is restored at the end. The original configuration is read before the report and
            ' before any case runs.
            invalidlist = New List(Of MT8855.InvalidSettingInfo)

            'Get the default state for the MT8855A and store it (b)
            mExecutingMT8855.GetInstrumentConfiguration(originalConfig)

            'Create a new report
            CreateReport()

            'Initialise variables
            mTestCaseIndex = mTestCaseIndexStart
            ' Reset here so an error from a previous run does not skip this run's disconnect and
            ' restore.
            mErrorState = False

            'a test case starts when it's signalled by the MT8855A - Move to the ExecuteNextTestCase stage
            Stage = AutoTestPlanStage.ExecuteNextTestCase
        End Sub

#Region "Test Case Event Handling"

        ''' <summary>
        ''' Handles the different events created by the testcases
        ''' </summary>
        ''' <param name="sender">The test case that raised the event</param>
        ''' <param name="e">The event raised by the test case</param>
        ''' <remarks></remarks>
        Protected Sub TestCaseEventHandler(ByVal sender As AutoTestCase, ByVal e As AutoTestCase.AutoTestCaseStage)

            'Process each event from a test case in turn
            Select Case e

                Case AutoTestCase.AutoTestCaseStage.Failed
                    RaiseEvent UpdateMessage("Test Case Completed")
                    ' Setting mErrorState makes TestPlanComplete skip the disconnect and restore
                    ' and raise Failed. The results of the failed case are not stored.
                    mErrorState = True
                    ' mStage is written directly, so the Stage setter's latch does not apply to
                    ' these event transitions.
                    mStage = AutoTestPlanStage.TestPlanComplete

                Case AutoTestCase.AutoTestCaseStage.Stopped
                    RaiseEvent UpdateMessage("Test Case Completed")
                    ' A stopped case still has its partial results stored.
                    StoreResults()
                    mStage = AutoTestPlanStage.Stopped

                Case AutoTestCase.AutoTestCaseStage.TestCaseComplete
                    StoreResults()
                    mStage = AutoTestPlanStage.TestCaseComplete

                Case AutoTestCase.AutoTestCaseStage.DisableUI
                    ' The UI events leave the stage unchanged. If the stage is WaitingForEvent,
                    ' the ProcessStage call below returns immediately.
                    RaiseEvent TestPlanEvent(Me, AutoTestPlanStage.DisableUI)

                Case AutoTestCase.AutoTestCaseStage.EnableUI
                    RaiseEvent TestPlanEvent(Me, AutoTestPlanStage.EnableUI)

                Case Else
                    Throw New Exception(String.Format("@ER[Unknown Auto Test Case Stage: {0}]", e))
            End Select

            'Process the new stage
            ProcessStage()

        End Sub

#End Region

        ''' <summary>
        ''' Stores the test results
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub StoreResults()

            'Get the results from the test case - each measurement is it's own result.

            If TestCase.Results Is Nothing Then Exit Sub
            ' A case with no results adds nothing and leaves the plan status unchanged.
            If TestCase.Results.Count = 0 Then Exit Sub

            Dim measurementApplicable As Boolean = False

            'Store results in test plan report
            For resultIndex As Integer = 0 To TestCase.Results.Count - 1


                ' This overwrites testCaseName on the case's own result objects. Several results
                ' get names like "Tone (Loop 2 of 3)".
                If TestCase.Results.Count = 1 Then
                    TestCase.Results(0).testCaseName = TestCase.Name
                Else
                    TestCase.Results(resultIndex).testCaseName = String.Format("{0} (Loop {1} of {2})", TestCase.Name, resultIndex + 1, TestCase.Results.Count)
                End If

                mTestReport.testCaseResults.Add(TestCase.Results(resultIndex))

                'Determine if there are any applicable limit checks
                If (TestCase.Results(resultIndex).limitCheckStatus <> MT8855.MeasurementResultLimitCheckStatus.NoApplicableLimitChecks) And (TestCase.Results(resultIndex).limitCheckStatus <> MT8855.MeasurementResultLimitCheckStatus.NotTested) Then
                    ' Results marked NoApplicableLimitChecks or NotTested do not affect the plan
                    ' status.
                    measurementApplicable = True

                    'If not blank test, and not passed then set flag to test failed.
                    If (TestCase.Results(resultIndex).limitCheckStatus <> MT8855.MeasurementResultLimitCheckStatus.Pass) Then
                        ' TestFailed persists across later cases, because Pass is only set from
                        ' NoApplicableLimitChecks.
                        mTestReport.limitCheckStatus = MT8855.MeasurementResultLimitCheckStatus.TestFailed
                    End If



                End If
            Next

            'If no applicable measurements then blank test - return that tag
            If mTestReport.limitCheckStatus = MT8855.MeasurementResultLimitCheckStatus.NoApplicableLimitChecks Then
                ' Pass is set only when no earlier failure has been recorded and this case had an
                ' applicable check.
                If measurementApplicable Then
                    mTestReport.limitCheckStatus = MT8855.MeasurementResultLimitCheckStatus.Pass
                End If
            End If


        End Sub

        ''' <summary>
        ''' Updates the UI label corresponding to the autotest mStage
        ''' </summary>
        ''' <remarks></remarks>
        Protected Sub SendUpdateMessage()
            Dim updateText As String

            Select Case Stage
                Case AutoTestPlanStage.CompletedTestCases
                    updateText = vbCrLf & "All Test Cases Completed"

                Case AutoTestPlanStage.ExecuteNextTestCase
                    ' Requires TestCase to be set. The leading vbCrLf starts the case name on a
                    ' new line.
                    updateText = String.Format(vbCrLf & "'{0}'", TestCase.Name)

                Case AutoTestPlanStage.Failed
                    updateText = "@ER[Error: Test Plan Failed (Execution Error)]"

                Case AutoTestPlanStage.Start
                    updateText = "Test Plan Started.SAMELINE"

                Case AutoTestPlanStage.Stopped
                    updateText = vbCrLf & "Test Plan Stopped"

                Case AutoTestPlanStage.StopTestPlan
                    updateText = vbTab & "Stopping Test..." & vbTab & vbTab

                Case AutoTestPlanStage.TestCaseComplete
                    updateText = "Test Case Completed"

                Case AutoTestPlanStage.TestPlanComplete
                    updateText = ""

                Case AutoTestPlanStage.WaitingForEvent
                    ' WaitingForEvent and ExitTestPlan produce no message.
                    Return

                Case AutoTestPlanStage.ExitTestPlan
                    Return

                Case Else
                    updateText = String.Format("@ER[Unknown stage {0}]", Stage)
            End Select

            RaiseEvent UpdateMessage(updateText)
        End Sub

        ''' <summary>
        ''' Updates the UI label from the autotest case mStage
        ''' </summary>
        ''' <remarks></remarks>
        Protected Sub UpdateMessageFromTestCase(ByVal txt As String)
            ' The tab indents test case messages under the case name line.
            RaiseEvent UpdateMessage(vbTab & txt)
        End Sub

        ''' <summary>
        ''' Clears the diag box to remove unwanted strings
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub ClearUpdateMessages()
            RaiseEvent UpdateMessage("CLR")
        End Sub

        ''' <summary>
        ''' Handles a change in the applicable measurements
        ''' </summary>
        Public Sub ApplicableMeasurementsChangedEventHandlingMethod(ByVal testset As MT8855, ByVal e As EventArgs)
            Dim applicableMeasurements As New MT8855.ApplicableMeasurements
            testset.GetApplicableMeasurements(applicableMeasurements)
        End Sub

    End Class
End Namespace
