' Connects user interface requests and USB plug and unplug notifications to the test set
' container, keeping the active test set, the UI's test set list and the status display in step.
' The constructor wires every handler at once, so the UI object must already expose its main form
' and events. USB messages received by the UI are passed to a HandleUSBConnections helper, whose
' arrival and removal events, like the UI's rescan request, lead into CheckForTestSets. That
' method rescans, refreshes the UI and status, and decides which message to show. Preset and
' active-set requests act on the container's active test set directly.
Option Strict On
Option Explicit On

Imports Rendalor.SELNOVAN.MT8855x.TestSet

Public Class InstrumentControl
#Region "Member Variables"
    Private mUserInterface As UserInterface
    Private mTestSetContainer As TestSetContainer
    Private mBlueAudioStatus As BlueAudioStatus

    ''' <summary>
    ''' Its MT8855AArrival and MT8855ARemoved events are handled below, and its Enable flag is
    ''' exposed through USBNotify.
    ''' </summary>
    Private mUSBNotify As HandleUSBConnections
#End Region

#Region "Constructor"
    Public Sub New(ByVal userInterfaceObj As UserInterface, _
                    ByVal testSetContainerObj As TestSetContainer, _
                    ByVal blueAudioStatusObj As BlueAudioStatus)
        mUserInterface = userInterfaceObj
        mTestSetContainer = testSetContainerObj
        mBlueAudioStatus = blueAudioStatusObj
        mUSBNotify = New HandleUSBConnections(mUserInterface.MainForm, False)
        ' Handlers are attached only after all three references are stored, since every handler
        ' uses them.
        AddHandlers()
    End Sub
#End Region

#Region "Public Interface"
    ''' <summary>
    ''' Pass-through to the helper's Enable flag; no state is kept in this class.
    ''' </summary>
    Public Property USBNotify() As Boolean
        Get
            Return mUSBNotify.Enable
        End Get
        Set(ByVal value As Boolean)
            mUSBNotify.Enable = value
        End Set
    End Property

#End Region

#Region "Private Methods"

    Private Sub AddHandlers()
        AddHandler mUserInterface.CheckForTestSets, AddressOf CheckForTestSetsEventHandlingMethod

        AddHandler mUserInterface.ActiveTestSetChanged, AddressOf ActiveTestSetChangedEventHandlingMethod

        AddHandler mUserInterface.PresetInstrumentRequested, AddressOf PresetInstrumentRequestedEventHandlerMethod
        AddHandler mUserInterface.RescanInstrumentsRequested, AddressOf RescanInstrumentsRequestedEventHandlerMethod
        AddHandler mUserInterface.USBDeviceChange, AddressOf USBDeviceChangedEventHandlingMethod

        AddHandler mUSBNotify.MT8855AArrival, AddressOf MT8855AArrivalEventHandlingMethod
        AddHandler mUSBNotify.MT8855ARemoved, AddressOf MT8855ARemovedEventHandlingMethod

    End Sub

    Private Sub USBDeviceChangedEventHandlingMethod(ByVal sender As Object, _
                                                    ByVal e As System.Windows.Forms.Message)
        ' The UI delivers raw device-change messages, and this passes them on to the helper, whose
        ' arrival and removal events are handled further down.
        mUSBNotify.OnDeviceChange(e)
    End Sub

    Private Sub ActiveTestSetChangedEventHandlingMethod(ByVal sender As Object, ByVal e As ActiveTestSetChangedEventArgs)
        ' Selecting the set that is already active does nothing, so no refresh or compatibility
        ' message is repeated.
        If mTestSetContainer.ActiveTestSet.Model = e.Model AndAlso _
            mTestSetContainer.ActiveTestSet.Serial = e.Serial Then
            Exit Sub
        End If

        ' When the change fails, the steps below still run against whatever set the container now
        ' reports as active.
        If Not mTestSetContainer.ChangeActiveTestSet(New Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.ModelSerial(e.Model, e.Serial)) Then
            mUserInterface.DisplayMessage(String.Format("Change Active {0} Test Set", e.Model), _
                                          "Unable to change to this test set, using BlueAudio 'internal' test set.", _
                                          Windows.Forms.MessageBoxButtons.OK, _
                                          Windows.Forms.MessageBoxIcon.Exclamation)
        End If
        ' The compatibility warning, if any, is shown before the UI selection and status are
        ' refreshed.
        TestSetCompatibilityCheck(mTestSetContainer.ActiveTestSet)
        ' The UI is given the model and serial read back from the container, which may differ from
        ' the requested ones.
        mUserInterface.UpdateActiveTestSet(New Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.ModelSerial(mTestSetContainer.ActiveTestSet.Model, mTestSetContainer.ActiveTestSet.Serial))
        mBlueAudioStatus.RefreshUIActiveConfiguration(True)
        mBlueAudioStatus.UpdateBlueAudioStatus()

    End Sub

    ''' <summary>
    ''' Central rescan routine. startUp selects which transitions get a follow-up message: True
    ''' reports only the empty case, while False also reports a move from the dummy set to a real
    ''' one. A failed rescan shows the find error and skips every UI update below.
    ''' </summary>
    Public Sub CheckForTestSets(ByVal startUp As Boolean)
        Dim updatePresetState As Boolean = False
        ' Captured before the rescan so that a reference comparison afterwards can tell whether
        ' the container switched to a different active object.
        Dim currentActiveTestSet As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855 = mTestSetContainer.ActiveTestSet

        mUserInterface.CloseSplashScreen()

        ' Status shows Finding during the scan and is set back to Idle only on the success path.
        mBlueAudioStatus.UpdateBlueAudioStatus(TestSet.MT8855.TestSequenceExecutionState.Finding)
        If mTestSetContainer.ReScanUSB(startUp) = False Then
            mUserInterface.DisplayMessage("Error with finding MT8855A Audio Test Sets", _
                                          mTestSetContainer.FindError.ToString, _
                                          Windows.Forms.MessageBoxButtons.OK, _
                                          Windows.Forms.MessageBoxIcon.Exclamation)
        Else

            If startUp = True Then
                If mTestSetContainer.Count = 0 Then
                    updatePresetState = True
                End If
            Else 'If startUp = False - it means it is rescan, add, or remove
                ' IsDummy is read after the rescan. Together with the reference check, this fires
                ' when test sets are present and the active object was replaced.
                If mTestSetContainer.IsDummy = True AndAlso _
                    mTestSetContainer.Count > 0 AndAlso _
                    currentActiveTestSet IsNot mTestSetContainer.ActiveTestSet Then

                    'This is the transition condition from dummy to a real TestSet
                    updatePresetState = True
                End If
            End If

            ' Applies in both modes, so a successful scan that finds nothing always gets the 'No
            ' Test Sets found.' message.
            If mTestSetContainer.Count = 0 Then
                ' No test sets found, leaving dummy TestSet for active test set
                updatePresetState = True
            End If

            mUserInterface.UpdateActiveTestSetList(mTestSetContainer.ActiveTestSet.ModelSerialName, _
                                                   mTestSetContainer.TestSetNames)
            mBlueAudioStatus.RefreshUIActiveConfiguration(True)
            mBlueAudioStatus.UpdateBlueAudioStatus(TestSet.MT8855.TestSequenceExecutionState.Idle)
            If updatePresetState = True Then
                If mTestSetContainer.Count = 0 Then
                    Dim Message As String = "No Test Sets found."
                    If mTestSetContainer.HasFailedFind = True Then
                        ' Worked example: an ErrorCode of 26 renders as 'Error Code: 0X001A'.
                        ' SystemError uses eight hex digits and is added only when non-zero, and
                        ' the exception text is added only when present.
                        Message &= vbCrLf & vbCrLf & _
                                   String.Format("Error Code: 0X{0:X4}", mTestSetContainer.FindError.ErrorCode)
                        If mTestSetContainer.FindError.SystemError <> 0 Then
                            Message &= vbCrLf & String.Format("System Error: 0X{0:X8}", mTestSetContainer.FindError.SystemError)
                        End If
                        If mTestSetContainer.FindError.ErrorMessage IsNot Nothing Then
                            Message &= vbCrLf & String.Format("Exception: {0}", mTestSetContainer.FindError.ErrorMessage)
                        End If
                        mUserInterface.DisplayMessage("Active Test Set", _
                                                     Message, _
                                                     Windows.Forms.MessageBoxButtons.OK, _
                                                     Windows.Forms.MessageBoxIcon.Exclamation)
                    Else
                        ' Information icon instead of a warning when the scan recorded no failed
                        ' find.
                        mUserInterface.DisplayMessage("Active Test Set", _
                                                      Message, _
                                                      Windows.Forms.MessageBoxButtons.OK, _
                                                      Windows.Forms.MessageBoxIcon.Information)
                    End If
                ElseIf mTestSetContainer.Count = 1 Then
                    ' Reached with exactly one set left after a transition, and worded as a
                    ' removal that names the remaining serial.
                    mUserInterface.DisplayMessage("Active Test Set", _
                        String.Format("Test Set removed.{0}Active Test Set: {1}.", _
                        vbCrLf, mTestSetContainer.ActiveTestSet.Serial), _
                                                     Windows.Forms.MessageBoxButtons.OK, _
                                                     Windows.Forms.MessageBoxIcon.Information)

                ElseIf mTestSetContainer.Count > 1 Then
                    mUserInterface.DisplayMessage("Active Test Set", _
                        String.Format("Active Test Set: {0}.", mTestSetContainer.ActiveTestSet.Serial), _
                                                     Windows.Forms.MessageBoxButtons.OK, _
                                                     Windows.Forms.MessageBoxIcon.Information)
                End If
            End If
            ' Runs on every successful scan, whether or not a message was shown.
            TestSetCompatibilityCheck(mTestSetContainer.ActiveTestSet)
        End If

    End Sub

    Private Sub CheckForTestSetsEventHandlingMethod(ByVal sender As Object, ByVal e As EventArgs)
        CheckForTestSets(True)
    End Sub

    ''' <summary>
    ''' Asks about presetting, but the answer only chooses the CheckForTestSets mode: No passes True
    ''' (startup path) and Yes passes False (rescan path). No preset command is sent from this
    ''' handler.
    ''' </summary>
    Private Sub MT8855AArrivalEventHandlingMethod(ByVal e As EventArgs)

        Dim Preset As Boolean = False
        Dim Message As String
        Dim Caption As String
        Message = "Do you wish to preset the attached Test Set?" & vbCrLf & _
            "Click Yes to preset.  Click No to use the current settings."
        Caption = "Test Set Attached"

        If mUserInterface.DisplayMessage(Caption, _
                                         Message, _
                                         Windows.Forms.MessageBoxButtons.YesNo, _
                                         Windows.Forms.MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then

            'Not preset
            Preset = True
        End If

        CheckForTestSets(Preset)

    End Sub

    Private Sub MT8855ARemovedEventHandlingMethod(ByVal e As EventArgs)

        ' Clears the wait message and open windows before the rescan, whose message boxes then
        ' appear with no outstanding wait message.
        mUserInterface.RemoveWaitMessage()
        mUserInterface.CloseWindows()
        CheckForTestSets(False)

    End Sub

    Private Sub PresetInstrumentRequestedEventHandlerMethod(ByVal sender As Object, ByVal e As EventArgs)
        ' The model is read once, so the confirmation and wait texts name the same instrument.
        Dim model As String = mTestSetContainer.ActiveTestSet.Model
        If mUserInterface.DisplayMessage("Preset " & model, _
            vbCrLf & "Presetting the instrument stops all measurements" & vbCrLf & _
            "and removes any Bluetooth connections to a device." & vbCrLf & vbCrLf & _
            "Do you wish to Preset?", _
                                          Windows.Forms.MessageBoxButtons.YesNo, _
                                          Windows.Forms.MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then
            mUserInterface.DisplayWaitMessage("Presetting " & model)
            ' The wait message is removed on both outcomes, and a status other than NoError adds a
            ' warning box. Configuration and status are refreshed after either result, but only
            ' when the user confirmed.
            If mTestSetContainer.ActiveTestSet.Preset() = Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.StatusCode.NoError Then
                mUserInterface.RemoveWaitMessage()
            Else
                mUserInterface.RemoveWaitMessage()
                mUserInterface.DisplayMessage("Preset ", vbCrLf & _
                                              "BlueAudio application successfully preset." & _
                                              vbCrLf & vbCrLf & _
                                              "No active Test Set found. ", _
                                              Windows.Forms.MessageBoxButtons.OK, _
                                              Windows.Forms.MessageBoxIcon.Exclamation)

            End If
            mBlueAudioStatus.RefreshUIActiveConfiguration(True)
            mBlueAudioStatus.UpdateBlueAudioStatus()
        End If
    End Sub

    ''' <summary>
    ''' Runs the startup path of CheckForTestSets, then reports a count. An active serial of 'N/A'
    ''' is counted as zero regardless of Count. Example: one real set gives 'found 1 test set.' and
    ''' three give 'found 3 test sets.'
    ''' </summary>
    Private Sub RescanInstrumentsRequestedEventHandlerMethod(ByVal sender As Object, ByVal e As EventArgs)
        Dim Measurements As String
        Dim numberOfTestSets As Integer
        CheckForTestSets(True)
        If (mTestSetContainer.ActiveTestSet.Serial = "N/A") Then
            numberOfTestSets = 0
        Else
            numberOfTestSets = mTestSetContainer.Count
        End If
        If numberOfTestSets = 1 Then
            Measurements = "set"
        Else
            Measurements = "sets"
        End If

        mUserInterface.DisplayMessage("Rescan USB bus for MT8855A Bluetooth Audio Test Sets", _
                                      String.Format("Rescan complete, found {0} test {1}.", numberOfTestSets, Measurements), _
                                      Windows.Forms.MessageBoxButtons.OK, _
                                      Windows.Forms.MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Shows nothing when the set is not connected or its status is NO_CHECK. Otherwise the message
    ''' names the side that is too old and the version required, or falls back to a generic line,
    ''' and each variant ends with 'Settings cannot be changed.'
    ''' </summary>
    Private Sub TestSetCompatibilityCheck(ByVal testSet As MT8855)
        Dim Message As String
        Dim Caption As String = "Compatibility Check"
        If testSet.TestSetConnected AndAlso _
           testSet.TestSetCompatibility <> Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.TestSetCompatibilityStatus.NO_CHECK Then
            If testSet.TestSetCompatibility = Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.TestSetCompatibilityStatus.PROGRAM_CLASS_LIB_TOO_OLD Then
                Message = String.Format("The firmware in the connected instrument ({0}) is too old.", _
                                         testSet.Serial)
                Message &= vbCrLf
                Message &= String.Format("The MT8855 Class Library requires version {0} or later.", testSet.RequiredTestSetFirmwareVersion)

            ElseIf testSet.TestSetCompatibility = Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.TestSetCompatibilityStatus.CLASS_LIB_TOO_OLD Then
                Message = String.Format("The MT8855 Class Library is too old for the connected instrument {0} to use.", _
                         testSet.Serial)
                Message &= vbCrLf
                Message &= String.Format("The Instrument requires version {0} or later.", _
                                         testSet.RequiredClassLibraryVersion)
            Else
                Message = "Can't determine compatibility."
            End If
            Message &= vbCrLf
            Message &= "Settings cannot be changed."

            mUserInterface.DisplayMessage(Caption,
                                          Message,
                                          Windows.Forms.MessageBoxButtons.OK,
                                          Windows.Forms.MessageBoxIcon.Exclamation)
        End If
    End Sub
#End Region

End Class
