' Turns events raised by an MT8855 test set into updates on a UserInterface and refreshes of a
' shared BlueAudioStatus. Each handler takes the test set that raised the event and gets the data
' it needs, either from that test set or from the event arguments. It runs the data through
' Convert into the UI-side type and passes it on. Connection events also choose message boxes for
' failure states and manage a wait message that a Ringing state puts up and a later non-Ringing
' connection event takes down. The only state kept between calls is the flag recording that this
' object put up that ringing message.
Imports System.Collections.Generic
Imports Rendalor.SELNOVAN.MT8855x.TestSet
Imports System.Windows.Forms
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio.Resources

Public Class ManualTestMT8855AEvents

#Region "Member Declarations"
    ''' <summary>
    ''' Supplied by the caller and never replaced; every display call in the handlers below goes to
    ''' it.
    ''' </summary>
    Dim mUserInterface As UserInterface
    ''' <summary>
    ''' Refreshed after in-flight and failed inquiry events, after every connection event, and when
    ''' measurements start or stop, so the status shown follows the test set.
    ''' </summary>
    Dim mBlueAudioStatus As BlueAudioStatus
    ''' <summary>
    ''' True only from a Ringing connection event until the next connection event in any other
    ''' state; it ensures RemoveWaitMessage is called only for a wait message this object displayed.
    ''' </summary>
    Dim mDutRingingWaitMsgDisplayed As Boolean

#End Region

#Region "Constructor"


    ''' <summary>
    ''' Both collaborators are stored as given; the ringing flag starts False so an early
    ''' non-Ringing connection event does not try to remove a wait message.
    ''' </summary>
    Public Sub New(ByVal userInterfaceObj As UserInterface, ByVal blueAudioStatusObj As BlueAudioStatus)
        mUserInterface = userInterfaceObj
        mBlueAudioStatus = blueAudioStatusObj
        mDutRingingWaitMsgDisplayed = False
    End Sub


#End Region

#Region "Event Handling Methods"

    ''' <summary>
    ''' The inquiry results come from testSet.InquiryResults; e supplies only the status.
    ''' </summary>
    Public Sub BluetoothInquiryUpdateEventHandlingMethod(ByVal testSet As MT8855, ByVal e As BluetoothInquiryUpdateEventArgs)

        Dim mt8855InquiryResults As List(Of MT8855.DutBluetoothInfo)
        Dim uiInquiryResults As List(Of UserInterfaceBase.DutBluetoothInfo) = Nothing

        mt8855InquiryResults = testSet.InquiryResults
        ' uiInquiryResults starts as Nothing, and whatever the converter leaves in it is what
        ' DisplayBluetoothInquiryResults receives.
        Convert.Mt8855ToUiDutBluetoothInfoList(mt8855InquiryResults, uiInquiryResults)

        ' A finished inquiry that found nothing shows the test set's own Bluetooth information
        ' instead of an empty list. Complete with 0 results takes this branch; Complete with 3
        ' results, or InProgress with 0, takes the Else branch.
        If e.InquiryStatus = MT8855.BluetoothInquiryStatus.Complete And mt8855InquiryResults.Count = 0 Then
            Dim testsetBdAddress As UserInterfaceBase.DutBluetoothInfo
            Convert.Mt8855ToUiDutBluetoothInfo(testSet.DutBluetoothInformation, testsetBdAddress)
            mUserInterface.UpdateDutBluetoothInfo(testsetBdAddress)
        Else
            mUserInterface.DisplayBluetoothInquiryResults(uiInquiryResults, e.InquiryStatus)
            ' Only in-flight and failed statuses refresh BlueAudioStatus; Idle and Complete just
            ' show the results, and the empty-Complete branch above refreshes nothing.
            Select Case e.InquiryStatus
                Case MT8855.BluetoothInquiryStatus.Idle, MT8855.BluetoothInquiryStatus.Complete
                    Exit Select
                Case MT8855.BluetoothInquiryStatus.Starting, MT8855.BluetoothInquiryStatus.InProgress, MT8855.BluetoothInquiryStatus.DeviceFound, MT8855.BluetoothInquiryStatus.Stopping, MT8855.BluetoothInquiryStatus.Failed
                    mBlueAudioStatus.UpdateBlueAudioStatus()
                    Exit Select
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Every connection event first pushes the raw state to the UI and then picks an optional
    ''' message. It refreshes status, clears any ringing wait message and only then shows the
    ''' message, so a failure dialog is never shown while the ringing wait message is still up.
    ''' </summary>
    Public Sub BluetoothConnectionUpdateEventHandlingMethod(ByVal testset As MT8855, ByVal e As BluetoothConnectionUpdateEventArgs)
        Dim showMessage As Boolean = False
        Dim messageText As String = ""
        Dim messageCaption As String = ""
        Dim messageIcon As MessageBoxIcon = MessageBoxIcon.None
        ' Defaults to True, so every state except Ringing, including states with no case below,
        ' removes a ringing wait message left by an earlier event.
        Dim clearRingingMessage As Boolean = True

        mUserInterface.UpdateBluetoothConnectionState(e.ConnectionState)
        Select Case e.ConnectionState
            ' On Idle or Inquiring, the connection history is rebuilt from
            ' testset.ConnectionHistory into a new list that replaces the UI's copy.
            Case MT8855.BluetoothConnectionState.Idle, MT8855.BluetoothConnectionState.Inquiring
                Dim connectionResults As List(Of UserInterfaceBase.DutBluetoothInfo)
                connectionResults = New List(Of UserInterfaceBase.DutBluetoothInfo)()
                Convert.Mt8855ToUiDutBluetoothInfoList(testset.ConnectionHistory, connectionResults)
                mUserInterface.UpdateBluetoothConnectionHistory(connectionResults)
                Exit Select
            Case MT8855.BluetoothConnectionState.Disconnected
                showMessage = True
                messageCaption = "Disconnected"
                messageText = "The DUT has been disconnected."
                messageIcon = MessageBoxIcon.Information
                Exit Select
            Case MT8855.BluetoothConnectionState.DisconnectTimedOut
                showMessage = True
                messageCaption = "Disconnection Failed"
                messageText = "Disconnecting from the DUT has timed out."
                messageIcon = MessageBoxIcon.Exclamation
                Exit Select
            Case MT8855.BluetoothConnectionState.FailedToDisconnect
                showMessage = True
                messageCaption = "Disconnection Failed"
                messageText = "Disconnecting from the DUT has failed."
                messageIcon = MessageBoxIcon.Exclamation
                Exit Select
            Case MT8855.BluetoothConnectionState.ConnectionFailure
                showMessage = True
                messageCaption = "Connection Failed"
                messageText = "The Bluetooth connection to the DUT has failed."
                messageIcon = MessageBoxIcon.Exclamation
                Exit Select
            Case MT8855.BluetoothConnectionState.AuthenticationFailure
                showMessage = True
                messageCaption = "Connection Failed"
                messageText = "Authentication of the Bluetooth connection failed."
                messageIcon = MessageBoxIcon.Exclamation
                Exit Select
            Case MT8855.BluetoothConnectionState.ConnectionRejected
                showMessage = True
                messageCaption = "Connection Failed"
                messageText = "The Bluetooth connection with the DUT has been rejected."
                messageIcon = MessageBoxIcon.Exclamation
                Exit Select
            Case MT8855.BluetoothConnectionState.ConnectionTimeout
                showMessage = True
                messageCaption = "Connection Failed"
                messageText = "The Bluetooth connection to the DUT has timed out."
                messageIcon = MessageBoxIcon.Exclamation
                Exit Select
            ' Paired, PairInitiate and Connecting show no message; the state was already pushed to
            ' the UI before the Select.
            Case MT8855.BluetoothConnectionState.Paired
                Exit Select
            Case MT8855.BluetoothConnectionState.PairFailure
                showMessage = True
                messageCaption = "Pairing Failed"
                messageText = "Pairing with the DUT failed."
                messageIcon = MessageBoxIcon.Exclamation
                Exit Select
            Case MT8855.BluetoothConnectionState.PairTimedOut
                showMessage = True
                messageCaption = "Pairing Failed"
                messageText = "The attempt to pair with the DUT timed out."
                messageIcon = MessageBoxIcon.Exclamation
                Exit Select
            Case MT8855.BluetoothConnectionState.PairInitiate, MT8855.BluetoothConnectionState.Connecting
                Exit Select
            Case MT8855.BluetoothConnectionState.PageTimeout
                showMessage = True
                messageCaption = "Connection Failed"
                messageText = "The Bluetooth connection failed due to a page timeout."
                messageIcon = MessageBoxIcon.Exclamation
                Exit Select
            Case MT8855.BluetoothConnectionState.HostTimeout
                showMessage = True
                messageCaption = "Connection Failed"
                messageText = "The Bluetooth connection failed due to a host timeout."
                messageIcon = MessageBoxIcon.Exclamation
                Exit Select
            ' Ringing is the only state that keeps the wait message up. For example, Ringing
            ' followed by Connected shows the message on the first event and removes it on the
            ' second. A repeated Ringing event calls DisplayWaitMessage again.
            Case MT8855.BluetoothConnectionState.Ringing
                showMessage = False
                clearRingingMessage = False
                mDutRingingWaitMsgDisplayed = True
                mUserInterface.DisplayWaitMessage("DUT is ringing. Please answer the call")
            ' Connected, like any state with no case here, leaves showMessage False, so no dialog
            ' is shown.
            Case MT8855.BluetoothConnectionState.Connected
                showMessage = False
            Case MT8855.BluetoothConnectionState.ProfileNotSupported
                showMessage = True
                messageCaption = "Connection Failed"
                messageText = "The DUT does not support the selected profile."
                messageIcon = MessageBoxIcon.Exclamation
            Case MT8855.BluetoothConnectionState.PacketTypeNotSupported
                showMessage = True
                messageCaption = "Connection Failed"
                messageText = "The DUT does not support the selected packet type."
                messageIcon = MessageBoxIcon.Exclamation
            Case MT8855.BluetoothConnectionState.AirCodeNotSupported
                showMessage = True
                messageCaption = "Connection Failed"
                messageText = "The DUT does not support the selected voice setting air code."
                messageIcon = MessageBoxIcon.Exclamation
            Case MT8855.BluetoothConnectionState.AirCodeMismatch
                showMessage = True
                messageCaption = "Connection Failed"
                messageText = "The selected voice setting air code does not match that being used by the DUT."
                messageIcon = MessageBoxIcon.Exclamation
        End Select
        ' Status is refreshed for every connection state, after the Select and before any dialog.
        mBlueAudioStatus.UpdateBlueAudioStatus()
        ' Removal needs both a ringing message that is still up and a current event that is not
        ' Ringing.
        If (mDutRingingWaitMsgDisplayed) Then
            If (clearRingingMessage) Then
                mDutRingingWaitMsgDisplayed = False
                mUserInterface.RemoveWaitMessage()
            End If
        End If

        ' Caption, text and icon mean something only when a case set showMessage; the result of
        ' the OK-only dialog is ignored.
        If showMessage = True Then
            mUserInterface.DisplayMessage(messageCaption, messageText, MessageBoxButtons.OK, messageIcon)
        End If
    End Sub

    ''' <summary>
    ''' Here the information comes from the event arguments, not from the test set as in the inquiry
    ''' handler.
    ''' </summary>
    Public Sub DutBluetoothInfoUpdateEventHandlingMethod(ByVal testset As MT8855, ByVal e As DutBluetoothInfoUpdateEventArgs)
        Dim uiDutBluetoothInfo As UserInterfaceBase.DutBluetoothInfo

        Convert.Mt8855ToUiDutBluetoothInfo(e.DutBluetoothInformation, uiDutBluetoothInfo)
        mUserInterface.UpdateDutBluetoothInfo(uiDutBluetoothInfo)

    End Sub

    ''' <summary>
    ''' The user's answer goes back to the test set for every request. Any result other than Yes,
    ''' such as No, rejects the connection.
    ''' </summary>
    Public Sub DutInitiatedConnectionRequestEventHandlingMethod(ByVal testset As MT8855, ByVal e As DutInitiatedConnectionRequestEventArgs)
        Dim acceptRequest As Boolean = False
        ' The prompt names both the requesting DUT's address and the test set's serial number.
        Dim dutResponse As DialogResult = mUserInterface.DisplayMessage("DUT Connection Request", String.Format("A DUT at address {0} has requested a connection to the Test Set {1}." & vbCrLf & "Do you wish to accept it?", e.DutBluetoothAddress.ToString(), testset.Serial), MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        If dutResponse = DialogResult.Yes Then
            acceptRequest = True
        End If

        testset.AcceptConnectionFromDut(acceptRequest)
    End Sub

    ''' <summary>
    ''' Starting or stopping measurements changes nothing but the status display.
    ''' </summary>
    Public Sub MeasurementsStartedEventHandlingMethod(ByVal testset As MT8855)
        mBlueAudioStatus.UpdateBlueAudioStatus()
    End Sub

    Public Sub MeasurementsStoppedEventHandlingMethod(ByVal testset As MT8855)
        mBlueAudioStatus.UpdateBlueAudioStatus()
    End Sub

    ''' <summary>
    ''' Each result handler from here on does three steps. It fetches the latest result from the
    ''' test set, since e carries no data, converts it to the UI type and hands it to the matching
    ''' UserInterface update.
    ''' </summary>
    Public Sub LevelMeasurementResultUpdatedEventHandlingMethod(ByVal testset As MT8855, ByVal e As EventArgs)
        Dim mt8855ResultData As MT8855.LevelMeasurementResult
        Dim uiResultData As UserInterfaceBase.LevelMeasurementResult

        testset.GetLevelMeasurementResult(mt8855ResultData)
        Convert.Mt8855ToUiLevelMeasurementResult(mt8855ResultData, uiResultData)

        mUserInterface.UpdateLevelMeasurementResult(uiResultData)
    End Sub

    ''' <summary>
    ''' Follows the same fetch, convert and update steps, except that results from a disabled FFT
    ''' measurement are dropped before conversion.
    ''' </summary>
    Public Sub FFTMeasurementResultUpdateEventHandlingMethod(ByVal testset As MT8855, ByVal e As EventArgs)
        Dim mt8855ResultData As MT8855.FftMeasurementResult
        Dim uiResultData As UserInterfaceBase.FftMeasurementResult

        testset.GetFFTMeasurementResult(mt8855ResultData)

        ' Do not continually send mostly empty results when the Fft measurement is turned off
        If mt8855ResultData.enabled = False Then Exit Sub

        Convert.Mt8855ToUiFFTMeasurementResult(mt8855ResultData, uiResultData)
        mUserInterface.UpdateFftMeasurementResults(uiResultData)
    End Sub

    Public Sub FrequencyResponseMeasurementResultUpdatedEventHandlingMethod(ByVal testset As MT8855, ByVal e As EventArgs)
        Dim mt8855ResultData As MT8855.FrequencyResponseMeasurementResult
        Dim uiResultData As UserInterfaceBase.FrequencyResponseMeasurementResult

        testset.GetFrequencyResponseMeasurementResult(mt8855ResultData)
        Convert.Mt8855ToUiFrequencyResponseMeasurementResult(mt8855ResultData, uiResultData)

        mUserInterface.UpdateFrequencyResponseMeasurementResults(uiResultData)
    End Sub

    Public Sub ThdPlusNMeasurementResultUpdatedEventHandlingMethod(ByVal testset As MT8855, ByVal e As EventArgs)
        Dim mt8855ResultData As MT8855.ThdPlusNMeasurementResult
        Dim uiResultData As UserInterfaceBase.ThdPlusNMeasurementResult

        testset.GetThdPlusNMeasurementResult(mt8855ResultData)
        Convert.Mt8855ToUiThdPlusNMeasurementResult(mt8855ResultData, uiResultData)

        mUserInterface.UpdateThdPlusNMeasurementResult(uiResultData)
    End Sub

    Public Sub ThdMeasurementResultUpdatedEventHandlingMethod(ByVal testset As MT8855, ByVal e As EventArgs)
        Dim mt8855ResultData As MT8855.ThdMeasurementResult
        Dim uiResultData As UserInterfaceBase.ThdMeasurementResult

        testset.GetThdMeasurementResult(mt8855ResultData)
        Convert.Mt8855ToUiThdMeasurementResult(mt8855ResultData, uiResultData)

        mUserInterface.UpdateThdMeasurementResult(uiResultData)
    End Sub

    Public Sub SinadMeasurementResultUpdatedEventHandlingMethod(ByVal testset As MT8855, ByVal e As EventArgs)
        Dim mt8855ResultData As MT8855.SinadMeasurementResult
        Dim uiResultData As UserInterfaceBase.SinadMeasurementResult

        testset.GetSinadMeasurementResult(mt8855ResultData)
        Convert.Mt8855ToUiSinadMeasurementResult(mt8855ResultData, uiResultData)

        mUserInterface.UpdateSinadMeasurementResult(uiResultData)
    End Sub

    Public Sub StereoPhaseMeasurementResultUpdatedEventHandlingMethod(ByVal testset As MT8855, ByVal e As EventArgs)
        Dim mt8855ResultData As MT8855.StereoPhaseMeasurementResult
        Dim uiResultData As UserInterfaceBase.StereoPhaseMeasurementResult

        testset.GetStereoPhaseMeasurementResult(mt8855ResultData)
        Convert.Mt8855ToUiStereoPhaseMeasurementResult(mt8855ResultData, uiResultData)

        mUserInterface.UpdateStereoPhaseMeasurementResult(uiResultData)
    End Sub

    Public Sub StereoSeparationMeasurementResultUpdatedEventHandlingMethod(ByVal testset As MT8855, ByVal e As EventArgs)
        Dim mt8855ResultData As MT8855.StereoSeparationMeasurementResult
        Dim uiResultData As UserInterfaceBase.StereoSeparationMeasurementResult

        testset.GetStereoSeparationMeasurementResult(mt8855ResultData)
        Convert.Mt8855ToUiStereoSeparationMeasurementResult(mt8855ResultData, uiResultData)

        mUserInterface.UpdateStereoSeparationMeasurementResult(uiResultData)
    End Sub

    Public Sub PesqMeasurementResultUpdatedEventHandlingMethod(ByVal testset As MT8855, ByVal e As EventArgs)
        Dim mt8855ResultData As MT8855.PesqMeasurementResult
        Dim uiResultData As UserInterfaceBase.PesqMeasurementResult

        testset.GetPesqMeasurementResult(mt8855ResultData)
        Convert.Mt8855ToUiPesqMeasurementResult(mt8855ResultData, uiResultData)

        mUserInterface.UpdatePesqMeasurementResult(uiResultData)
    End Sub

    Public Sub THDPlusNvsFrequencyMeasurementResultUpdatedEventHandlingMethod(ByVal testset As MT8855, ByVal e As EventArgs)
        Dim mt8855ResultData As MT8855.ThdPlusNvsFrequencyMeasurementResult
        Dim uiResultData As UserInterfaceBase.ThdPlusNvsFrequencyMeasurementResult

        testset.GetTHDPlusNvsFrequencyMeasurementResult(mt8855ResultData)
        Convert.Mt8855ToUiThdPlusNvsFrequencyMeasurementResult(mt8855ResultData, uiResultData)

        mUserInterface.UpdateThdPlusNvsFrequencyMeasurementResults(uiResultData)
    End Sub

    Public Sub THDPlusNvsLevelMeasurementResultUpdatedEventHandlingMethod(ByVal testset As MT8855, ByVal e As EventArgs)
        Dim mt8855ResultData As MT8855.ThdPlusNvsLevelMeasurementResult
        Dim uiResultData As UserInterfaceBase.ThdPlusNvsLevelMeasurementResult

        testset.GetTHDPlusNvsLevelMeasurementResult(mt8855ResultData)
        Convert.Mt8855ToUiThdPlusNvsLevelMeasurementResult(mt8855ResultData, uiResultData)

        mUserInterface.UpdateThdPlusNvsLevelMeasurementResults(uiResultData)
    End Sub

    ''' <summary>
    ''' automaticCal selects which calibration result is read, and it is passed through so the UI
    ''' can tell the two kinds apart.
    ''' </summary>
    Public Sub PesqCalibrationCompletedHandler(ByVal testset As MT8855, ByVal automaticCal As Boolean)
        Dim calStatus As MT8855.PesqCalibrationStatus
        Dim calValue As Single
        Dim instrumentStatus As MT8855.StatusCode

        If (automaticCal) Then
            ' Only the automatic calibration returns a value; on the manual path calValue keeps
            ' its default of 0.
            instrumentStatus = testset.GetPesqAutoCalibrationResult(calStatus, calValue)

        Else
            instrumentStatus = testset.GetPesqManualCalibrationResult(calStatus)
        End If

        ' Any status code other than Success overrides what the test set returned, so Failed with
        ' value 0.0 is reported.
        If (instrumentStatus <> MT8855.StatusCode.Success) Then
            calStatus = MT8855.PesqCalibrationStatus.Failed
            calValue = 0.0
        End If

        ' The UI is updated only if one was supplied; no other handler makes this check.
        If (mUserInterface IsNot Nothing) Then
            mUserInterface.UpdatePesqCalibrationResult(automaticCal, calStatus, calValue)
        End If

    End Sub


    Public Sub ApplicableMeasurementsChangedEventHandlingMethod(ByVal testset As MT8855, ByVal e As EventArgs)
        Dim applicableMeasurements As MT8855.ApplicableMeasurements

        ' The applicable measurements are read back from the test set, because the event itself
        ' carries none.
        testset.GetApplicableMeasurements(applicableMeasurements)

        ' Force the user interface update
        mUserInterface.UpdateApplicableMeasurements(applicableMeasurements)
    End Sub


    Public Sub TestSetCommsFailureEventHandlingMethod(ByVal testset As MT8855, ByVal e As EventArgs)
        ' The error text is read from the test set, so without one there is nothing to report.
        If (testset Is Nothing) Then
            Exit Sub
        End If

        ' Reporting depends on exact command-line arguments. DisplayUSBErrors shows a dialog;
        ' otherwise EventLogUSBErrors writes an Error entry under the source "BlueAudio". With
        ' both arguments only the dialog appears, and with neither the failure is not reported.
        If (My.Application.CommandLineArgs.Contains("DisplayUSBErrors")) Then
            mUserInterface.DisplayMessage("Test Set Communications Failure", testset.GetCommunicationError(), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        ElseIf (My.Application.CommandLineArgs.Contains("EventLogUSBErrors")) Then
            EventLog.WriteEntry("BlueAudio", testset.GetCommunicationError(), EventLogEntryType.Error)
        End If

    End Sub


    Public Sub TestSetStatusReportEventHandlingMethod(ByVal testset As MT8855, ByVal e As TestSetStatusReportEventArgs)
        ' Only three report types are acted on; any other ReportType matches no case and shows
        ' nothing.
        Select Case e.ReportType
            Case TestSetStatusReportEventArgs.StatusReportType.AnalogueOutputLowImpedance
                mUserInterface.DisplayMessage("Low Impedance On Line Output", "The DUT connected to the Test Set's Line output has an impedance less than 600 ohms.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Case TestSetStatusReportEventArgs.StatusReportType.AnalogueOutputUnleveled
                mUserInterface.DisplayMessage("Unlevelled Output", "The Test Set's analogue output is unlevelled.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Case TestSetStatusReportEventArgs.StatusReportType.HardwareError
                ' The serial number and the hardware error code go into the text so the user knows
                ' which unit failed and with what code.
                Dim testsetSerial As String = testset.Serial
                Dim errorCode As String = e.HardwareErrorCode.ToString()
                mUserInterface.DisplayMessage("Hardware Error", "Test Set " & testsetSerial & " has reported a hardware failure." & vbCrLf & "Error code: " & errorCode & vbCrLf & "Please turn the Test Set off and on again.", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Select

    End Sub

#End Region

End Class
