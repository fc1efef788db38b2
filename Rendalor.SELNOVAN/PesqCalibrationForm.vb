' Lets the user run and save a calibration for one analogue input or output of the test set. Each
' constructor fixes which channel is calibrated, and CommonFormInit then sets the default voltage
' and picks automatic or manual mode from the Bluetooth state. RunButton_Click raises a start
' event whose handler reports back through a ByRef status. On success the form locks its controls
' until the host calls CalibrationCompleteUpdateHandler, which shows the result, unlocks the
' controls and clears mCalRunning. Saving raises one of two save events, chosen by the mode of the
' last valid run, and mCalSaved drives the save prompts on a mode switch or on closing.
Option Strict On
Option Explicit On

Imports System.IO
Imports Rendalor.SELNOVAN.MT8855x
Imports Rendalor.SELNOVAN.MT8855x.TestSet.MT8855


Public Class PesqCalibrationForm


    ''' <summary>
    ''' Direction being calibrated. It is set once by whichever constructor is used, and it decides
    ''' which of mAnalogueInput or mAnalogueOutput carries meaning.
    ''' </summary>
    Private Enum CalibrationType
        Input
        Output
    End Enum


#Region "Events"

    ''' <summary>
    ''' Handlers report the outcome through the ByRef status. If no handler sets it, RunButton_Click
    ''' sees the default value of its local variable.
    ''' </summary>
    Public Event StartAutomaticPesqCalibration(ByRef status As StatusCode)
    ''' <summary>
    ''' The voltage passed is mManualCalVoltage, the last value parsed from the full-scale box.
    ''' </summary>
    Public Event StartManualPesqCalibration(ByVal voltage As Single, ByRef status As StatusCode)


    ''' <summary>
    ''' The filename is the full path chosen in the save dialog. Which of the two events is raised
    ''' depends on mCalWasAutomatic, not on the current radio button.
    ''' </summary>
    Public Event SaveAutomaticPesqCalibration(ByVal filename As String, ByRef status As StatusCode)
    Public Event SaveManualPesqCalibration(ByVal filename As String, ByRef status As StatusCode)


#End Region


#Region "Members"

    ''' <summary>
    ''' Captured at construction and never updated, so automatic mode stays available or unavailable
    ''' for the life of the form.
    ''' </summary>
    Private mBluetoothConnectionState As TestSet.MT8855.BluetoothConnectionState

    Private mCalType As CalibrationType
    ''' <summary>
    ''' Only one of these two fields matters for a given form, and every read checks mCalType first.
    ''' </summary>
    Private mAnalogueInput As TestSet.MT8855.TestSetInputSource
    Private mAnalogueOutput As TestSet.MT8855.TestSetOutputMode

    ''' <summary>
    ''' True means there is no unsaved valid result. Only a valid completion sets it False, and only
    ''' a successful save or a No to the prompt sets it back.
    ''' </summary>
    Private mCalSaved As Boolean = True
    Private mManualCalVoltage As Single = 1.0
    ''' <summary>
    ''' Set only after a run starts successfully and cleared at the end of
    ''' CalibrationCompleteUpdateHandler. While it is True, closing the form is refused.
    ''' </summary>
    Private mCalRunning As Boolean = False
    ''' <summary>
    ''' Records the mode of the run that produced the current result, so the right save event is
    ''' raised even after the radio button changes.
    ''' </summary>
    Private mCalWasAutomatic As Boolean = False

    ''' <summary>
    ''' Stops the tooltip being re-shown when MouseEnter and MouseHover both fire for one visit of
    ''' the pointer.
    ''' </summary>
    Private mAutoCalToolTipIsShown As Boolean = False

#End Region


    ''' <summary>
    ''' Creates a new calibration for analog input.
    ''' </summary>
    ''' <param name="analogueInput">
    ''' The TestSet.MT8855.TestSetInputSource input to be calibrated.
    ''' </param>
    ''' <param name="bluetoothConnectionState">
    ''' Whether a Bluetooth connection has been made for automatic calibration.
    ''' </param>
    Public Sub New(ByVal analogueInput As TestSetInputSource, ByVal bluetoothConnectionState As TestSet.MT8855.BluetoothConnectionState)

        ' This call is required by the designer.
        InitializeComponent()

        ' Setup the form for input calibration.
        If analogueInput = TestSetInputSource.LineInput Then
            CalTypeGroupBox.Text = "MT8855A Line In"
        Else
            ' Any input source other than LineInput is labelled and treated as the microphone,
            ' here and in the later checks.
            CalTypeGroupBox.Text = "MT8855A Microphone"
        End If
        mCalType = CalibrationType.Input
        mAnalogueInput = analogueInput
        ' The output field does not apply to an input calibration and is left at the enum's zero
        ' value.
        mAnalogueOutput = CType(0, TestSet.MT8855.TestSetOutputMode)

        ' Add any initialization after the InitializeComponent() call.
        mBluetoothConnectionState = bluetoothConnectionState

        ' Must run after mCalType, the channel and the connection state are set, because it reads
        ' them to choose the default voltage and the mode.
        CommonFormInit()

    End Sub


    ''' <summary>
    ''' Creates a new calibration for analog output.
    ''' </summary>
    ''' <param name="analogueOutput">
    ''' The TestSet.MT8855.TestSetOutputMode output to be calibrated.
    ''' </param>
    ''' <param name="bluetoothConnectionState">
    ''' Whether a Bluetooth connection has been made for automatic calibration.
    ''' </param>
    Public Sub New(ByVal analogueOutput As TestSetOutputMode, ByVal bluetoothConnectionState As TestSet.MT8855.BluetoothConnectionState)

        ' This call is required by the designer.
        InitializeComponent()

        ' Setup the form for output calibration
        If analogueOutput = TestSetOutputMode.LineOutput Then
            CalTypeGroupBox.Text = "MT8855A Line Out"
        Else
            CalTypeGroupBox.Text = "MT8855A Speaker"
        End If
        mCalType = CalibrationType.Output
        mAnalogueOutput = analogueOutput
        mAnalogueInput = CType(0, TestSet.MT8855.TestSetInputSource)

        ' Add any initialization after the InitializeComponent() call.
        mBluetoothConnectionState = bluetoothConnectionState

        CommonFormInit()

    End Sub


    ''' <summary>
    ''' Performs common initialization for this form.
    ''' </summary>
    Private Sub CommonFormInit()

        ' With this setting a failed validation shows an error but does not trap focus. Runs with
        ' a bad voltage are blocked instead by ValidateChildren in RunButton_Click.
        AutoValidate = Windows.Forms.AutoValidate.EnableAllowFocusChange

        ' Do not allow the user to save until some results 
        ' have been returned by the MT8855A.
        SaveButton.Enabled = False

        LevelDifferenceTextBox.Text = "-"

        ' The microphone defaults to a full scale of 0.010 and every other channel to 1.000. The
        ' text and the field are set together so they agree before the user edits anything.
        If mCalType = CalibrationType.Input AndAlso mAnalogueInput = TestSetInputSource.Microphone Then
            FullScaleVoltageTextBox.Text = "0.010"
            mManualCalVoltage = 0.01
        Else
            FullScaleVoltageTextBox.Text = "1.000"
            mManualCalVoltage = 1.0
        End If

        StatusMsgTextBox.Visible = False

        ' Without a connection the automatic option is disabled and DummyPictureBox is shown; its
        ' mouse handlers display a tooltip explaining why.
        If mBluetoothConnectionState = TestSet.MT8855.BluetoothConnectionState.Connected Then
            AutoCalRadioButton.Enabled = True
            AutoCalRadioButton.Checked = True
            AutoCalToolTip.Active = False
            DummyPictureBox.Visible = False
        Else
            AutoCalRadioButton.Enabled = False
            ManualCalRadioButton.Checked = True
            AutoCalToolTip.Active = True
            DummyPictureBox.Visible = True
        End If

        ' Called directly because setting Checked to the value it already has raises no
        ' CheckedChanged, so the handlers may not have laid out the group boxes. When they do fire
        ' here, mCalSaved is still True, so no prompt appears.
        UpdateFormState()

        ' Referencing a control's BackColor property seems to cause
        ' the background colour for textboxes to be a user-defined
        ' colour (white, in the case of Windows XP) instead of the
        ' the colour defined by the control/form (i.e. the control's
        ' parent window) hence why we reference the textboxes' backcolors
        ' here, in an attempt to fix the above.
        LevelDifferenceTextBox.BackColor = LevelDifferenceTextBox.BackColor
        StatusMsgTextBox.BackColor = StatusMsgTextBox.BackColor

    End Sub


    ''' <summary>
    ''' Update the form state in response to the radiobutton state.
    ''' </summary>
    Private Sub UpdateFormState()

        ' Exactly one group is visible: the voltage entry in manual mode, or the result display in
        ' automatic mode.
        FullScaleVoltageGroupBox.Visible = ManualCalRadioButton.Checked
        AutoCalResultGroupBox.Visible = AutoCalRadioButton.Checked

    End Sub


    ''' <summary>
    ''' Determines whether returned pesq calibration data needs to be saved or discarded.
    ''' </summary>
    ''' <returns>
    ''' True if the data needs to be saved, False if the data needs to be discarded.
    ''' </returns>
    Private Function DataNeedsToBeSaved() As Boolean

        ' The user is asked only when a valid result is unsaved. Any answer other than Yes means
        ' discard.
        If mCalSaved = False Then
            Select Case MessageBox.Show("The calibration data has not been saved." & vbCrLf & "Do you want to save it?", "Calibration Data Not Saved", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                Case Windows.Forms.DialogResult.Yes
                    Return True
                Case Windows.Forms.DialogResult.No
                    Return False
                Case Else
                    Return False
            End Select
        Else
            Return False
        End If

    End Function


    ''' <summary>
    ''' Closing by any route, including ExitButton, passes through here.
    ''' </summary>
    Private Sub PesqCalibrationForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

        If mCalRunning = True Then

            ' The form stays open until CalibrationCompleteUpdateHandler clears mCalRunning.
            e.Cancel = True

        Else

            If DataNeedsToBeSaved() = True Then
                ' Closing continues whatever the save outcome, so cancelling the dialog here loses
                ' the result.
                SaveCalibrationData()
            End If

        End If

    End Sub


    Private Sub AutoCalRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles AutoCalRadioButton.CheckedChanged

        If AutoCalRadioButton.Checked = True Then

            ' On Yes the save dialog opens, and a cancelled or failed save leaves mCalSaved False.
            ' On No the result is discarded by marking it saved and clearing the status text.
            If DataNeedsToBeSaved() = True Then
                SaveCalibrationData()
            Else
                mCalSaved = True

                StatusMsgTextBox.Visible = False
                StatusMsgTextBox.ForeColor = DefaultForeColor
                StatusMsgTextBox.Text = String.Empty
            End If

            ' Suppresses the hidden voltage box's Validating check, so leftover invalid text there
            ' cannot stop an automatic run.
            FullScaleVoltageTextBox.CausesValidation = False
            UpdateFormState()

        End If

    End Sub


    Private Sub ManualCalRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ManualCalRadioButton.CheckedChanged

        If ManualCalRadioButton.Checked = True Then

            If DataNeedsToBeSaved() = True Then
                SaveCalibrationData()
            Else
                mCalSaved = True

                StatusMsgTextBox.Visible = False
                StatusMsgTextBox.ForeColor = DefaultForeColor
                StatusMsgTextBox.Text = String.Empty
            End If

            ' Re-enables the voltage check, so ValidateChildren again rejects an invalid manual
            ' voltage.
            FullScaleVoltageTextBox.CausesValidation = True
            UpdateFormState()

        End If

    End Sub


    ''' <summary>
    ''' Tag works as a changed flag. TextChanged sets it True, and Validated reparses the text only
    ''' when it is True.
    ''' </summary>
    Private Sub FullScaleVoltageTextBox_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles FullScaleVoltageTextBox.Enter

        ' Clear the tag so we can tell when the value has been changed.
        FullScaleVoltageTextBox.Tag = False

    End Sub


    Private Sub FullScaleVoltageTextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles FullScaleVoltageTextBox.TextChanged

        ' The box is marked changed only when this keystroke check returns True. CBool of a Tag
        ' that was never set gives False.
        If TextBoxValidation.VoltageKeyPressValidator(FullScaleVoltageTextBox, textBoxErrorProvider) = True Then
            If CBool(FullScaleVoltageTextBox.Tag) = False Then
                FullScaleVoltageTextBox.Tag = True
            End If
        End If

    End Sub


    Private Sub FullScaleVoltageTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles FullScaleVoltageTextBox.Validating

        If TextBoxValidation.VoltageValidation(FullScaleVoltageTextBox, textBoxErrorProvider) = False Then
            ' Cancelling also prevents Validated from running, so mManualCalVoltage keeps its last
            ' good value.
            e.Cancel = True
        End If

    End Sub


    Private Sub FullScaleVoltageTextBox_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles FullScaleVoltageTextBox.Validated

        ' If the tag is set then the value has been changed.
        If CBool(FullScaleVoltageTextBox.Tag) = True Then
            ' Single.Parse throws on non-numeric text, so this relies on VoltageValidation having
            ' accepted the text first.
            mManualCalVoltage = Single.Parse(FullScaleVoltageTextBox.Text)
            ' Normalises the text to three decimals, for example ".5" becomes "0.500". The
            ' TextChanged this raises sets Tag again, which is harmless because the next Enter
            ' clears it.
            FullScaleVoltageTextBox.Text = String.Format("{0:F3}", mManualCalVoltage)
        End If

    End Sub


    Private Sub DummyPictureBox_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles DummyPictureBox.MouseEnter

        DisplayAutoCalToolTip()

    End Sub


    ''' <summary>
    ''' MouseEnter and MouseHover both call this; the flag makes the second call a no-op.
    ''' </summary>
    Private Sub DummyPictureBox_MouseHover(ByVal sender As Object, ByVal e As EventArgs) Handles DummyPictureBox.MouseHover

        DisplayAutoCalToolTip()

    End Sub


    Private Sub DummyPictureBox_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles DummyPictureBox.MouseLeave

        AutoCalToolTip.Hide(DummyPictureBox)
        ' Resetting the flag lets the next visit show the tooltip again.
        mAutoCalToolTipIsShown = False

    End Sub


    Private Sub DisplayAutoCalToolTip()

        If mAutoCalToolTipIsShown = False Then

            AutoCalToolTip.ToolTipTitle = "Automatic Calibration"
            Dim tooltipText As String = "A Bluetooth connection is required for automatic calibration."
            ' The cursor position is converted to picture-box coordinates and then offset by the
            ' cursor height. For example, a pointer at (10, 5) with a 32-pixel cursor places the
            ' tip at (10, 37), just below the pointer.
            Dim p As Point = DummyPictureBox.PointToClient(Windows.Forms.Cursor.Position)
            AutoCalToolTip.Show(tooltipText, DummyPictureBox, p.X, p.Y + Cursor.Size.Height)

            mAutoCalToolTipIsShown = True

        End If

    End Sub


    Private Sub RunButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RunButton.Click

        ' Stops the run while any validating control, in practice the voltage box in manual mode,
        ' holds invalid text.
        If ValidateChildren() = False Then
            Exit Sub
        End If

        ' Every control that could start, save, switch or close is locked. They stay locked until
        ' the failure branch below or the completion handler unlocks them.
        RunButton.Enabled = False
        SaveButton.Enabled = False
        ExitButton.Enabled = False
        AutoCalRadioButton.Enabled = False
        ManualCalRadioButton.Enabled = False
        FullScaleVoltageGroupBox.Enabled = False

        ' Clears any previous result so a stale level difference is not shown during the run.
        LevelDifferenceTextBox.ForeColor = DefaultForeColor
        LevelDifferenceTextBox.Text = "-"

        Dim status As StatusCode
        If AutoCalRadioButton.Checked = True Then
            RaiseEvent StartAutomaticPesqCalibration(status)
        Else
            RaiseEvent StartManualPesqCalibration(mManualCalVoltage, status)
        End If

        ' Only a successful start leaves a run pending. Every other status restores the controls
        ' immediately.
        If status = StatusCode.Success Then

            mCalRunning = True

            StatusMsgTextBox.Text = "Running..."
            StatusMsgTextBox.ForeColor = DefaultForeColor
            StatusMsgTextBox.Visible = True

        Else

            ' Each known failure code is mapped to text. Any other code still shows the box, but
            ' with an empty message.
            Dim message As String = String.Empty

            Select Case status

                Case StatusCode.PesqOptionNotEnabled
                    message = "The PESQ measurement option is not enabled"

                Case StatusCode.VoltageTooLarge

                    Dim input As String
                    Dim output As String
                    If mCalType = CalibrationType.Input Then

                        If mAnalogueInput = TestSetInputSource.LineInput Then
                            input = "Line In"
                        Else
                            input = "Microphone"
                        End If
                        message = String.Format("The voltage is too large for the {0}", input)

                    Else

                        If mAnalogueOutput = TestSetOutputMode.LineOutput Then
                            output = "Line Out"
                        Else
                            output = "Speaker"
                        End If
                        message = String.Format("The voltage is too large for the {0}", output)

                    End If


                Case StatusCode.BluetoothConnectionFailed
                    message = "A Bluetooth connection to the DUT is required"

                Case StatusCode.InvalidModeForSubMode
                    message = "It may be that the Bluetooth profile settings are incorrect for PESQ measurements," & _
                        vbCrLf & "or the analog input/output has not been chosen" & vbCrLf & "or the calibration is already running."

                Case StatusCode.InstrumentNotConnected
                    message = "There is no MT8855A connected to the PC"

                Case StatusCode.InstrumentFirmwareIncompatible
                    message = "The MT8855A firmware is not compatible with the installed Class Library"

                Case StatusCode.InstrumentFirmwareNotLoaded
                    message = "The MT8855A is waiting for firmware to be loaded"

                Case Else
                    ' no action
                    message = String.Empty

            End Select

            MessageBox.Show(message, "Unable To Start Calibration", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            ' Save is not re-enabled here, but mCalSaved is unchanged, so an earlier unsaved
            ' result is still offered on close or on a mode switch.
            RunButton.Enabled = True
            ExitButton.Enabled = True
            ' Automatic mode is restored only if a connection existed when the form was built.
            If mBluetoothConnectionState = TestSet.MT8855.BluetoothConnectionState.Connected Then
                AutoCalRadioButton.Enabled = True
            End If
            ManualCalRadioButton.Enabled = True
            FullScaleVoltageGroupBox.Enabled = True

        End If

    End Sub


    Private Sub SaveButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveButton.Click

        SaveCalibrationData()

    End Sub


    Private Sub ExitButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExitButton.Click

        Close()

    End Sub


    Private Sub SaveCalibrationData()

        If saveCalFileDialog.InitialDirectory = String.Empty Then
            ' The default folder under the application's startup path is applied only while
            ' InitialDirectory is empty.
            saveCalFileDialog.InitialDirectory = Application.StartupPath & "\PESQ Calibration"
        End If
        saveCalFileDialog.Filter = "PESQ Calibration Files|*.pcd|All files|*.*"

        ' The suggested name is a direction prefix, a channel tag and a timestamp. For example, a
        ' line-output calibration gives MicrophoneTestCal_Line_ followed by day, month, four-digit
        ' year, an underscore, 24-hour hour and minute, then .pcd.
        Dim fileName As New System.Text.StringBuilder
        If mCalType = CalibrationType.Input Then
            fileName.Append("SpeakerTestCal_")
            If mAnalogueInput = TestSetInputSource.LineInput Then
                fileName.Append("Line_")
            Else
                fileName.Append("Mic_")
            End If
        Else
            fileName.Append("MicrophoneTestCal_")
            If mAnalogueOutput = TestSetOutputMode.LineOutput Then
                fileName.Append("Line_")
            Else
                fileName.Append("Spkr_")
            End If
        End If

        Dim dt As DateTime
        dt = Date.Now
        fileName.Append(dt.ToString("ddMMyyyy_HHmm") & ".pcd")
        saveCalFileDialog.FileName = fileName.ToString

        If saveCalFileDialog.ShowDialog() = DialogResult.OK Then

            ' The full path chosen in the dialog replaces the suggested name.
            fileName = New System.Text.StringBuilder(saveCalFileDialog.FileName)

            Dim status As StatusCode
            ' The event is chosen from the mode of the run that produced the result.
            If mCalWasAutomatic = True Then
                RaiseEvent SaveAutomaticPesqCalibration(fileName.ToString(), status)
            Else
                RaiseEvent SaveManualPesqCalibration(fileName.ToString(), status)
            End If

            ' Only a successful save clears the unsaved state. A cancelled dialog or a failure
            ' leaves mCalSaved as it was, so the user is asked again later.
            If status = StatusCode.Success Then

                StatusMsgTextBox.Text = "Data saved."
                StatusMsgTextBox.ForeColor = DefaultForeColor
                StatusMsgTextBox.Visible = True
                mCalSaved = True

            Else

                Dim message As String = String.Empty

                Select Case status

                    Case StatusCode.PesqOptionNotEnabled
                        message = "The PESQ measurement option is not enabled"

                    Case StatusCode.InvalidCalData
                        message = "The calibration data is invalid"

                    Case StatusCode.InstrumentNotConnected
                        message = "There is no MT8855A connected to the PC"

                    Case StatusCode.InstrumentFirmwareIncompatible
                        message = "The MT8855A firmware is not compatible with the installed Class Library"

                    Case StatusCode.InstrumentFirmwareNotLoaded
                        message = "The MT8855A is waiting for firmware to be loaded"


                    Case StatusCode.CalibrationFileNameNotValid
                        message = "The file name is invalid"

                    Case StatusCode.CalibrationFilePathNotValid
                        message = "The file path is invalid"

                    Case StatusCode.CalibrationFileDoesNotExist
                        message = "The file does not exist"

                    Case StatusCode.CalibrationFileIsReadOnly
                        message = "The file is read-only"

                    Case StatusCode.CalibrationFileAccessDenied
                        message = "The operating system has denied access to the file"

                    Case Else
                        ' no action
                        message = String.Empty

                End Select

                ' A status with no matching case shows an empty message.
                MessageBox.Show(message, "Unable To Save The Calibration Data", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End If

    End Sub


    ''' <summary>
    ''' Called by the host when a run ends. It touches controls directly, so it must be invoked on
    ''' the form's UI thread.
    ''' </summary>
    Public Sub CalibrationCompleteUpdateHandler(ByVal automaticCal As Boolean, ByVal calStatus As PesqCalibrationStatus, _
                                                ByVal levelDifference As Single)

        Dim message As New System.Text.StringBuilder
        Dim statusColor As Color

        Select Case calStatus

            Case PesqCalibrationStatus.ValidResult

                LevelDifferenceTextBox.ForeColor = DefaultForeColor
                ' The level difference is displayed only for automatic runs; a manual run shows
                ' "-".
                If automaticCal = True Then
                    LevelDifferenceTextBox.Text = String.Format("{0:F2}", levelDifference)
                Else
                    LevelDifferenceTextBox.Text = "-"
                End If

                message.AppendLine("Calibration Finished.")
                message.AppendLine()
                message.AppendLine("Click Save to save the data.")
                message.Append("Click Run to repeat.")

                statusColor = DefaultForeColor

                ' This is the only place a result becomes saveable. The mode is recorded here so
                ' SaveCalibrationData raises the matching event.
                mCalSaved = False
                mCalWasAutomatic = automaticCal

                SaveButton.Enabled = True

            Case PesqCalibrationStatus.SignalLevelOutOfRange

                LevelDifferenceTextBox.ForeColor = Color.Red
                LevelDifferenceTextBox.Text = String.Format("{0:F2}", levelDifference)

                ' A negative difference means too quiet, and zero or above means too loud. For
                ' example, -3.50 reports too quiet, while 0.00 reports too loud.
                Dim tooQuiet As Boolean = levelDifference < 0

                If tooQuiet = True Then
                    message.AppendLine("The received signal is too quiet.")
                Else
                    message.AppendLine("The received signal is too loud.")
                End If
                message.AppendLine()
                ' Line-level channels suggest checking the cable. Otherwise the advice names the
                ' microphone for input and the speaker for output.
                If (mCalType = CalibrationType.Input AndAlso mAnalogueInput = TestSetInputSource.LineInput) OrElse _
                    (mCalType = CalibrationType.Output AndAlso mAnalogueOutput = TestSetOutputMode.LineOutput) Then
                    message.AppendLine("Check the cable connection between the")
                    message.Append("MT8855A and the DUT.")
                ElseIf mCalType = CalibrationType.Input Then
                    If tooQuiet = True Then
                        message.AppendLine("Check there is a microphone connected to")
                        message.Append("the MT8855A and it is not too far from the DUT.")
                    Else
                        message.Append("Check the microphone is not too close to the DUT.")
                    End If
                Else
                    If tooQuiet = True Then
                        message.AppendLine("Check there is a speaker connected to the")
                        message.Append("MT8855A and it is not too far from the DUT.")
                    Else
                        message.AppendLine("Check the speaker is not too close to the")
                        message.Append("DUT.")
                    End If
                End If

                statusColor = Color.Red

                StatusMsgTextBox.Visible = True

                ' A failed run leaves nothing to save. Setting this True also drops any earlier
                ' unsaved valid result without a prompt.
                mCalSaved = True

                SaveButton.Enabled = False

            Case PesqCalibrationStatus.InvalidResult     'invalid result for manual calibration with speaker

                LevelDifferenceTextBox.ForeColor = DefaultForeColor
                LevelDifferenceTextBox.Text = "-"

                message.Append("Invalid result.")

                statusColor = Color.Red

                StatusMsgTextBox.Visible = True

                mCalSaved = True

                SaveButton.Enabled = False

            Case Else

                LevelDifferenceTextBox.ForeColor = DefaultForeColor
                LevelDifferenceTextBox.Text = "-"

                message.Append("Failed.")

                statusColor = Color.Red

                StatusMsgTextBox.Visible = True

                mCalSaved = True

                SaveButton.Enabled = False

        End Select

        ' Every branch above assigns statusColor, so it is always set here.
        StatusMsgTextBox.ForeColor = statusColor
        StatusMsgTextBox.Text = message.ToString

        StatusMsgTextBox.Visible = True


        RunButton.Enabled = True
        ExitButton.Enabled = True
        ' Automatic mode is re-enabled only when a connection existed at construction.
        If mBluetoothConnectionState = TestSet.MT8855.BluetoothConnectionState.Connected Then
            AutoCalRadioButton.Enabled = True
        End If
        ManualCalRadioButton.Enabled = True
        FullScaleVoltageGroupBox.Enabled = True

        ' Cleared last, after the controls are unlocked, which allows the form to close again.
        mCalRunning = False

    End Sub


End Class
