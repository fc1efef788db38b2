Imports Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase

Public Class TestSetConfigurationForm

#Region "Constants"
    'LCD Contrast trackbar constants
    Private Const mLcdContrastTrackBarDefaultValue As Integer = 5
    Private Const mLcdContrastTrackBarMaximumValue As Integer = 10
    Private Const mLcdContrastTrackBarMinimumValue As Integer = 1
    Private Const mLcdContrastTrackBarScaleFactor As Integer = 1

    'Line In Level trackbar constants
    Private Const mLineInLevelTrackBarMaximumValue As Integer = 4000
    ''' <summary>
    ''' The constructor overrides the designer range of 1 to 2000. The tick frequency gives about 25
    ''' intervals: 3990 / 159 ≈ 25.1.
    ''' </summary>
    Private Const mLineInLevelTrackBarMinimumValue As Integer = 10
    Private Const mLineInLevelTrackBarTickFrequency As Integer = 159
    Private Const mLineInLevelTextBoxRoundingValue As Integer = 3
    Private Const mLineInLevelTrackBarScaleFactor As Integer = 1000

    'Line Out Level trackbar constants
    Private Const mLineOutLevelTrackBarMaximumValue As Integer = 2000
    ''' <summary>
    ''' Tick frequency 80 over a span of 1999 gives about 25 intervals.
    ''' </summary>
    Private Const mLineOutLevelTrackBarMinimumValue As Integer = 1
    Private Const mLineOutLevelTrackBarTickFrequency As Integer = 80
    Private Const mLineOutLevelTextBoxRoundingValue As Integer = 3
    Private Const mLineOutLevelTrackBarScaleFactor As Integer = 1000

    'Bluetooth Digital Output Peak Level trackbar constants
    Private Const mBluetoothDigitalOutputPeakLevelTrackBarDefaultValue As Integer = 0
    ''' <summary>
    ''' The range is -40 to 0, in dBFS peak per the label, with a tick at every step, giving 40
    ''' intervals.
    ''' </summary>
    Private Const mBluetoothDigitalOutputPeakLevelTrackBarMaximumValue As Integer = 0
    Private Const mBluetoothDigitalOutputPeakLevelTrackBarMinimumValue As Integer = -40
    Private Const mBluetoothDigitalOutputPeakLevelTrackBarTickFrequency As Integer = 1
    Private Const mBluetoothDigitalOutputPeakLevelTextBoxRoundingValue As Integer = 2
    Private Const mBluetoothDigitalOutputPeakLevelTrackBarScaleFactor As Integer = 1

    'Manual input range options text
    Private Const mManualRange1Text As String = "Range 1"
    ''' <summary>
    ''' These texts identify each range in ReadDialog and WriteManualInputRangeComboBox, so the two
    ''' must keep the same mapping.
    ''' </summary>
    Private Const mManualRange2Text As String = "Range 2"
    Private Const mManualRange3Text As String = "Range 3"
    Private Const mManualRange4Text As String = "Range 4"
    Private Const mManualRange5Text As String = "Range 5"
    Private Const mManualRange6Text As String = "Range 6"
    Private Const mManualRange7Text As String = "Range 7"
    Private Const mManualRange8Text As String = "Range 8"
    Private Const mManualRange9Text As String = "Range 9"

    'Monitor settings volume trackbar constants
    Private Const mMonitorVolumeTrackBarMaximumValue As Integer = 100
    ''' <summary>
    ''' This range is shared by all four monitor volumes, in percent per the labels. 100 / 4 gives
    ''' 25 intervals.
    ''' </summary>
    Private Const mMonitorVolumeTrackBarMinimumValue As Integer = 0
    Private Const mMonitorVolumeTrackBarTickFrequency As Integer = 4
    Private Const mMonitorVolumeTextBoxRoundingValue As Integer = 0
    Private Const mMonitorVolumeTrackBarScaleFactor As Integer = 1

    'Speaker Volume trackbar constants
    Private Const mSpeakerVolumeTrackBarMaximumValue As Integer = 2830
    ''' <summary>
    ''' 2820 / 112 ≈ 25.2 intervals, in line with the other level trackbars.
    ''' </summary>
    Private Const mSpeakerVolumeTrackBarMinimumValue As Integer = 10
    Private Const mSpeakerVolumeTrackBarTickFrequency As Integer = 112
    Private Const mSpeakerVolumeTextBoxRoundingValue As Integer = 2
    Private Const mSpeakerVolumeTrackBarScaleFactor As Integer = 1000

#End Region

#Region "Fields"
    Private mBluetoothProfileConfiguration As BluetoothProfileConfiguration
    Private mBluetoothConnectionEnabled As Boolean
    Private mPassThroughModeEnabled As Boolean
    Private mTestSetConfiguration As TestSetConfiguration
    Private mCalibrationForm As CalibrationForm
    Private mInputRangeInformationForm As RangeInformationForm
#End Region

#Region "Properties"
    ''' <summary>
    ''' Returns the stored configuration, updated only by the constructor,
    ''' UpdateTestSetConfiguration and the calibration paths. Dialog edits reach the owner through
    ''' TestSetConfigurationUpdated.
    ''' </summary>
    Public ReadOnly Property TestSetConfiguration() As TestSetConfiguration
        Get
            Return mTestSetConfiguration
        End Get
    End Property

#End Region

#Region "Methods"

    Public Sub New(ByVal testSetConfiguration As TestSetConfiguration, ByVal bluetoothConnectionEnabled As Boolean, ByVal passThroughModeEnabled As Boolean, ByVal bluetoothProfileConfiguration As BluetoothProfileConfiguration)

        'Call the Windows Forms Designer generated code to initialise all controls on the form
        InitializeComponent()

        'Set the object fields to their default values
        mTestSetConfiguration = testSetConfiguration
        ' These mode fields must be set before WriteDialog, because the Checked assignments there
        ' raise CheckedChanged and ConfigureDialogOptions reads them. The mode is fixed for the
        ' life of the dialog, since nothing else assigns these three fields.
        mBluetoothConnectionEnabled = bluetoothConnectionEnabled
        mPassThroughModeEnabled = passThroughModeEnabled
        mBluetoothProfileConfiguration = bluetoothProfileConfiguration

        'Add the items that can be used in the manual input range combo box
        ManualInputRangeComboBox.Items.Clear()
        ' Range 9 is added only by ConfigureDialogOptions.
        ManualInputRangeComboBox.Items.Add(mManualRange1Text)
        ManualInputRangeComboBox.Items.Add(mManualRange2Text)
        ManualInputRangeComboBox.Items.Add(mManualRange3Text)
        ManualInputRangeComboBox.Items.Add(mManualRange4Text)
        ManualInputRangeComboBox.Items.Add(mManualRange5Text)
        ManualInputRangeComboBox.Items.Add(mManualRange6Text)
        ManualInputRangeComboBox.Items.Add(mManualRange7Text)
        ManualInputRangeComboBox.Items.Add(mManualRange8Text)

        'Initialise the Input Range button image
        Dim imageBitmap As New Bitmap(SystemIcons.Information.ToBitmap, _
         ManualInputRangeInfoButton.DisplayRectangle.Width - 8, _
         ManualInputRangeInfoButton.DisplayRectangle.Height - 8)
        ' The designer button is 21 × 21, so the icon is drawn at 13 × 13 (21 - 8), centred.
        ManualInputRangeInfoButton.BackgroundImage = imageBitmap
        ManualInputRangeInfoButton.BackgroundImageLayout = ImageLayout.Center

        'Set the Line In Level trackbar levels
        LineInLevelTrackBar.Maximum = mLineInLevelTrackBarMaximumValue
        LineInLevelTrackBar.Minimum = mLineInLevelTrackBarMinimumValue
        LineInLevelTrackBar.TickFrequency = mLineInLevelTrackBarTickFrequency

        'Set the Line Out Level trackbar levels
        LineOutLevelTrackBar.Maximum = mLineOutLevelTrackBarMaximumValue
        LineOutLevelTrackBar.Minimum = mLineOutLevelTrackBarMinimumValue
        LineOutLevelTrackBar.TickFrequency = mLineOutLevelTrackBarTickFrequency

        'Set the Bluetooth Digital Output Peak Level trackbar levels
        BluetoothDigitalOutputPeakLevelTrackBar.Maximum = mBluetoothDigitalOutputPeakLevelTrackBarMaximumValue
        BluetoothDigitalOutputPeakLevelTrackBar.Minimum = mBluetoothDigitalOutputPeakLevelTrackBarMinimumValue
        BluetoothDigitalOutputPeakLevelTrackBar.TickFrequency = mBluetoothDigitalOutputPeakLevelTrackBarTickFrequency

        'Set the Speaker Volume trackbar levels
        SpeakerVolumeTrackBar.Maximum = mSpeakerVolumeTrackBarMaximumValue
        SpeakerVolumeTrackBar.Minimum = mSpeakerVolumeTrackBarMinimumValue
        SpeakerVolumeTrackBar.TickFrequency = mSpeakerVolumeTrackBarTickFrequency

        'Set the Monitor Volume trackbar levels
        MonitorAnalogueAudioInputVolumeTrackBar.Maximum = mMonitorVolumeTrackBarMaximumValue
        MonitorAnalogueAudioInputVolumeTrackBar.Minimum = mMonitorVolumeTrackBarMinimumValue
        MonitorAnalogueAudioInputVolumeTrackBar.TickFrequency = mMonitorVolumeTrackBarTickFrequency

        MonitorAnalogueAudioOutputVolumeTrackBar.Maximum = mMonitorVolumeTrackBarMaximumValue
        MonitorAnalogueAudioOutputVolumeTrackBar.Minimum = mMonitorVolumeTrackBarMinimumValue
        MonitorAnalogueAudioOutputVolumeTrackBar.TickFrequency = mMonitorVolumeTrackBarTickFrequency

        MonitorRxBluetoothAudioVolumeTrackBar.Maximum = mMonitorVolumeTrackBarMaximumValue
        MonitorRxBluetoothAudioVolumeTrackBar.Minimum = mMonitorVolumeTrackBarMinimumValue
        MonitorRxBluetoothAudioVolumeTrackBar.TickFrequency = mMonitorVolumeTrackBarTickFrequency

        MonitorTxBluetoothAudioVolumeTrackBar.Maximum = mMonitorVolumeTrackBarMaximumValue
        MonitorTxBluetoothAudioVolumeTrackBar.Minimum = mMonitorVolumeTrackBarMinimumValue
        MonitorTxBluetoothAudioVolumeTrackBar.TickFrequency = mMonitorVolumeTrackBarTickFrequency

        'Set the form title based on whether Bluetooth Audio functionality is enabled
        If mBluetoothConnectionEnabled Then
            If mPassThroughModeEnabled Then
                Me.Text = Me.Text + "Bluetooth Pass Through"
            Else
                Me.Text = Me.Text + "Bluetooth Audio Measurements"
            End If
        Else
            Me.Text = Me.Text + "Analogue Audio Measurements"
        End If

        'Populate the dialog with the test set configuration
        WriteDialog(mTestSetConfiguration)

        'Use information in the test set configuration to configure the options available in the dialog
        ConfigureDialogOptions()

    End Sub

    ''' <summary>
    ''' TestSetConfigurationUpdated carries a configuration for the subscriber to check. The
    ''' subscriber reports rejection through ValidationFailed. The second constructor argument is
    ''' False from OK and True from per-field validation.
    ''' </summary>
    Public Event TestSetConfigurationUpdated(ByVal sender As Object, ByVal e As TestSetConfigurationUpdatedEventArgs)
    Public Event CalibrationDataRequested(ByVal sender As Object, ByVal e As CalibrationEventArgs)
    Public Event CalibrationDataUpdated(ByVal sender As Object, ByVal e As CalibrationEventArgs)
    Public Event AutomatedCalibrationStartRequested(ByVal sender As Object, ByVal e As CalibrationEventArgs)
    Public Event AutomatedCalibrationStopRequested(ByVal sender As Object, ByVal e As EventArgs)

    Private Sub ApplyMicrophoneCorrectionCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplyMicrophoneCorrectionCheckBox.CheckedChanged
        ConfigureDialogOptions()
    End Sub

    Private Sub ApplySpeakerCorrectionCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplySpeakerCorrectionCheckBox.CheckedChanged
        ConfigureDialogOptions()
    End Sub
    ''' <summary>
    ''' Re-raises calibration form requests so the owner of this dialog can act on them.
    ''' </summary>
    Private Sub AutomatedCalibrationStartRequestedHandlingMethod(ByVal sender As Object, ByVal e As CalibrationEventArgs)
        OnAutomatedCalibrationStartRequested(e)
    End Sub

    Private Sub AutomatedCalibrationStopRequestedHandlingMethod(ByVal sender As Object, ByVal e As EventArgs)
        OnAutomatedCalibrationStopRequested(e)
    End Sub

    Private Sub AutoRangeRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoInputRangeRadioButton.CheckedChanged
        ConfigureDialogOptions()
    End Sub

    ''' <summary>
    ''' The calibration dialog is modal. Its events are forwarded through this form's own events, so
    ''' their sender is this form rather than the calibration form.
    ''' </summary>
    Private Sub CalibrateMicrophoneButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalibrateMicrophoneButton.Click
        'Create a new Calibration form
        mCalibrationForm = New CalibrationForm(CalibrationMode.Microphone, mTestSetConfiguration.microphoneCalibrationFilePath)

        'Add the calibration form event handlers
        AddHandler mCalibrationForm.CalibrationDataRequested, AddressOf CalibrationDataRequestedHandlingMethod
        AddHandler mCalibrationForm.CalibrationDataUpdated, AddressOf CalibrationDataUpdatedHandlingMethod
        AddHandler mCalibrationForm.AutomatedCalibrationStartRequested, AddressOf AutomatedCalibrationStartRequestedHandlingMethod
        AddHandler mCalibrationForm.AutomatedCalibrationStopRequested, AddressOf AutomatedCalibrationStopRequestedHandlingMethod

        'Show the calibration form and configure the microphone calibration file
        mCalibrationForm.ShowDialog()

        ' The path is read back however the calibration dialog was closed. It is stored in
        ' mTestSetConfiguration, so the next ReadDialog result carries it.
        mTestSetConfiguration.microphoneCalibrationFilePath = mCalibrationForm.CalibrationFilePath

        ' mCalibrationForm is only non-Nothing while a calibration dialog is open.
        mCalibrationForm.Dispose()
        mCalibrationForm = Nothing
    End Sub

    Private Sub CalibrateSpeakerButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalibrateSpeakerButton.Click
        'Create a new Calibration form
        mCalibrationForm = New CalibrationForm(CalibrationMode.Speaker, mTestSetConfiguration.speakerCalibrationFilePath)

        'Add the calibration form event handlers
        AddHandler mCalibrationForm.CalibrationDataRequested, AddressOf CalibrationDataRequestedHandlingMethod
        AddHandler mCalibrationForm.CalibrationDataUpdated, AddressOf CalibrationDataUpdatedHandlingMethod
        AddHandler mCalibrationForm.AutomatedCalibrationStartRequested, AddressOf AutomatedCalibrationStartRequestedHandlingMethod
        AddHandler mCalibrationForm.AutomatedCalibrationStopRequested, AddressOf AutomatedCalibrationStopRequestedHandlingMethod

        'Show the calibration form and configure the speaker calibration file
        mCalibrationForm.ShowDialog()

        ' Same handling as the microphone path: it is read back after the dialog closes and
        ' carried into ReadDialog through mTestSetConfiguration.
        mTestSetConfiguration.speakerCalibrationFilePath = mCalibrationForm.CalibrationFilePath

        mCalibrationForm.Dispose()
        mCalibrationForm = Nothing
    End Sub
    Private Sub CalibrationDataRequestedHandlingMethod(ByVal sender As Object, ByVal e As CalibrationEventArgs)
        OnCalibrationDataRequested(e)
    End Sub

    Private Sub CalibrationDataUpdatedHandlingMethod(ByVal sender As Object, ByVal e As CalibrationEventArgs)
        OnCalibrationDataUpdated(e)
    End Sub

    ''' <summary>
    ''' Central rule engine for the dialog, run after every option change. It sets Checked on radio
    ''' buttons itself, which raises CheckedChanged and re-enters this method. The recursion ends
    ''' because setting Checked to its current value raises no event, so every assignment here must
    ''' settle on a fixed state.
    ''' </summary>
    Private Sub ConfigureDialogOptions()

        'Set the Input Option based on the Phantom Power status
        If MicrophoneInputSourceRadioButton.Checked Then
            'Enable the Phantom Power On/Off check box
            PhantomPowerOnCheckBox.Enabled = True
        Else
            'Disable the Phantom Power On/Off check box and set to Off
            PhantomPowerOnCheckBox.Checked = False
            ' The box is unchecked before it is disabled, so a Line or Off input is never returned
            ' with phantom power on.
            PhantomPowerOnCheckBox.Enabled = False
        End If

        'Disable the input range group box when the input is Off
        If InputOffRadioButton.Checked Then
            InputRangeGroupBox.Enabled = False
        Else
            InputRangeGroupBox.Enabled = True
        End If

        'Disable the Auto input range radio button when Bluetooth is enabled and pass through mode is also enabled
        If mBluetoothConnectionEnabled AndAlso mPassThroughModeEnabled Then
            ' In pass-through mode the whole range group is hidden, and only the manual range is
            ' meant to be used there.
            AutoInputRangeRadioButton.Enabled = False
        Else
            AutoInputRangeRadioButton.Enabled = True
        End If

        'Activate the manual input range combo box
        If AutoInputRangeRadioButton.Checked Then
            ManualInputRangeComboBox.Enabled = False
        Else
            ManualInputRangeComboBox.Enabled = True
            ' Range 9 is only offered for line input with a manual range. It is added or removed
            ' here, never in the constructor.
            If LineInputSourceRadioButton.Checked = True Then
                If ManualInputRangeComboBox.Items.Contains(mManualRange9Text) = False Then
                    ManualInputRangeComboBox.Items.Add(mManualRange9Text)
                End If
            Else
                If ManualInputRangeComboBox.Items.Contains(mManualRange9Text) = True Then
                    ' If Range 9 is selected when it is removed, the selection moves to Range 8
                    ' first so the list is not left without a matching selection.
                    If ManualInputRangeComboBox.Text = mManualRange9Text Then
                        'Need to change the input range as we are removing it's currently selected value
                        WriteManualInputRangeComboBox(TestSetManualInputRange.LineInPeak5100mV)
                    End If
                    ManualInputRangeComboBox.Items.Remove(mManualRange9Text)
                End If
            End If
        End If

        'Set the Output Option based on the Off Mode radio button and also activate the output level group box if output is set to speaker or line
        If OutputOffRadioButton.Checked Then
            ' Off only disables the level boxes and leaves their visibility alone, so whichever
            ' level box was last shown stays visible but greyed out.
            SpeakerVolumeGroupBox.Enabled = False
            LineOutLevelGroupBox.Enabled = False
        ElseIf SpeakerOutputRadioButton.Checked Then
            ' The speaker and line level boxes share one position, so exactly one of them is made
            ' visible.
            SpeakerVolumeGroupBox.Visible = True
            SpeakerVolumeGroupBox.Enabled = True
            LineOutLevelGroupBox.Visible = False
            LineOutLevelGroupBox.Enabled = False
        ElseIf LineOutputRadioButton.Checked Then
            SpeakerVolumeGroupBox.Visible = False
            SpeakerVolumeGroupBox.Enabled = False
            LineOutLevelGroupBox.Enabled = True
            LineOutLevelGroupBox.Visible = True
        End If

        'Activate the audio type group box if Bluetooth is not enabled
        AnalogueAudioTypeGroupBox.Enabled = Not mBluetoothConnectionEnabled

        'Set the Audio Type option based on the Bluetooth profile
        If mBluetoothConnectionEnabled Then
            ' With Bluetooth, the audio type is derived from the profile, and its group box is
            ' disabled so the user cannot override it. Combinations not listed below leave the
            ' current selection unchanged.
            If mPassThroughModeEnabled Then
                'Set the Audio Type selection to 1 speaker mono
                MonoOneSpeakerAudioTypeRadioButton.Checked = True
            Else
                Select Case mBluetoothProfileConfiguration.profileType
                    Case BluetoothProfileType.A2dp
                        'For A2dp, set the audio type selection to Stereo as it is the only supported audio type
                        StereoAudioTypeRadioButton.Checked = True

                    ' Microphone or Speaker targets give one speaker; MicSpeaker gives two.
                    Case BluetoothProfileType.HsHfForHandsFree, BluetoothProfileType.HsHfForHeadset
                        'For HsHf, the number of speakers depends on whether there are 1 or 2 test sets
                        Select Case mBluetoothProfileConfiguration.dutMeasurementTarget
                            Case DutMeasurementTarget.Microphone, DutMeasurementTarget.Speaker
                                MonoOneSpeakerAudioTypeRadioButton.Checked = True
                            Case DutMeasurementTarget.MicSpeaker
                                MonoTwoSpeakerAudioTypeRadioButton.Checked = True
                        End Select

                    Case BluetoothProfileType.Oob

                        'For Fast OOB, the number of speakers depends on the test set function and the measurement target
                        Select Case mBluetoothProfileConfiguration.testSetFunction
                            Case TestSetFunction.InitiatorZidane
                                MonoOneSpeakerAudioTypeRadioButton.Checked = True
                            Case TestSetFunction.ResponderPirlo
                                ' For ResponderPirlo, a Speaker target gives one speaker and
                                ' MicSpeaker gives two. Any other target leaves the selection as
                                ' it is.
                                Select Case mBluetoothProfileConfiguration.dutMeasurementTarget
                                    Case DutMeasurementTarget.Speaker
                                        MonoOneSpeakerAudioTypeRadioButton.Checked = True
                                    Case DutMeasurementTarget.MicSpeaker
                                        MonoTwoSpeakerAudioTypeRadioButton.Checked = True
                                End Select
                        End Select


                End Select

            End If
        End If

        'Set the Monitor Source routing options
        If MonitorSourceOffRadioButton.Checked Then
            ' As with the output, Off only disables the monitor level boxes. The four level boxes
            ' share one position, so each source below shows only its own.
            MonitorAnalogueAudioInputVolumeGroupBox.Enabled = False
            MonitorAnalogueAudioOutputVolumeGroupBox.Enabled = False
            MonitorRxBluetoothAudioVolumeGroupBox.Enabled = False
            MonitorTxBluetoothAudioVolumeGroupBox.Enabled = False
        ElseIf MonitorSourceAnalogueInputRadioButton.Checked Then
            MonitorAnalogueAudioInputVolumeGroupBox.Visible = True
            MonitorAnalogueAudioOutputVolumeGroupBox.Visible = False
            MonitorRxBluetoothAudioVolumeGroupBox.Visible = False
            MonitorTxBluetoothAudioVolumeGroupBox.Visible = False
            MonitorAnalogueAudioInputVolumeGroupBox.Enabled = True
        ElseIf MonitorSourceAnalogueOutputRadioButton.Checked Then
            MonitorAnalogueAudioOutputVolumeGroupBox.Visible = True
            MonitorAnalogueAudioInputVolumeGroupBox.Visible = False
            MonitorRxBluetoothAudioVolumeGroupBox.Visible = False
            MonitorTxBluetoothAudioVolumeGroupBox.Visible = False
            MonitorAnalogueAudioOutputVolumeGroupBox.Enabled = True
        ElseIf MonitorSourceReceivedBluetoothAudioRadioButton.Checked Then
            MonitorRxBluetoothAudioVolumeGroupBox.Visible = True
            MonitorAnalogueAudioInputVolumeGroupBox.Visible = False
            MonitorAnalogueAudioOutputVolumeGroupBox.Visible = False
            MonitorTxBluetoothAudioVolumeGroupBox.Visible = False
            MonitorRxBluetoothAudioVolumeGroupBox.Enabled = True
        ElseIf MonitorSourceTransmittedBluetoothAudioRadioButton.Checked Then
            MonitorTxBluetoothAudioVolumeGroupBox.Visible = True
            MonitorAnalogueAudioInputVolumeGroupBox.Visible = False
            MonitorAnalogueAudioOutputVolumeGroupBox.Visible = False
            MonitorRxBluetoothAudioVolumeGroupBox.Visible = False
            MonitorTxBluetoothAudioVolumeGroupBox.Enabled = True
        End If

        'Set the Speaker calibration options and enable the calibration button appropriately
        If SpeakerOutputRadioButton.Checked Then
            'Enable speaker calibration
            ApplySpeakerCorrectionCheckBox.Enabled = True
            ' The correction checkbox keeps its checked state while disabled, and ReadDialog
            ' returns that state as is. The calibrate button is usable only when correction is
            ' both enabled and checked.
            If ApplySpeakerCorrectionCheckBox.Checked Then
                CalibrateSpeakerButton.Enabled = True
            Else
                CalibrateSpeakerButton.Enabled = False
            End If
        Else
            'Disable speaker calibration
            ApplySpeakerCorrectionCheckBox.Enabled = False
            CalibrateSpeakerButton.Enabled = False
        End If

        'Set the Microphone calibration options and enable the calibration button appropriately
        If MicrophoneInputSourceRadioButton.Checked Then
            'Enable microphone calibration
            ApplyMicrophoneCorrectionCheckBox.Enabled = True
            ' Same rule as the speaker correction, but tied to microphone input.
            If ApplyMicrophoneCorrectionCheckBox.Checked Then
                CalibrateMicrophoneButton.Enabled = True
            Else
                CalibrateMicrophoneButton.Enabled = False
            End If
        Else
            'Disable microphone calibration
            ApplyMicrophoneCorrectionCheckBox.Enabled = False
            CalibrateMicrophoneButton.Enabled = False
        End If

        'Enable/disable Bluetooth Audio options based on the status of Bluetooth connection and Pass Through mode
        If Not mBluetoothConnectionEnabled Then
            'No Bluetooth support required
            InputGroupBox.Enabled = True
            ' Without Bluetooth, the Bluetooth monitor sources are disabled. If one of them was
            ' selected, the check at the end of this method moves the monitor to Off.
            OutputGroupBox.Enabled = True
            BluetoothDigitalOutputGroupBox.Enabled = False
            LineInLevelGroupBox.Visible = False
            InputRangeGroupBox.Visible = True
            MonitorSourceReceivedBluetoothAudioRadioButton.Enabled = False
            MonitorSourceTransmittedBluetoothAudioRadioButton.Enabled = False
            MonitorSourceAnalogueInputRadioButton.Enabled = True
            MonitorSourceAnalogueOutputRadioButton.Enabled = True
            LineOutLevelPeakLabel.Visible = False

        ElseIf mPassThroughModeEnabled Then
            'Bluetooth support with Pass Through mode enabled
            InputGroupBox.Enabled = True
            ' Pass-through mode: input and output are forced to Line, and the line in/out levels
            ' replace the input range controls. The buttons disabled here are re-enabled only in
            ' the measurement branch, which cannot be reached later because the mode never
            ' changes.
            OutputGroupBox.Enabled = True
            BluetoothDigitalOutputGroupBox.Enabled = False
            'Line in and out levels need to be configured for Bluetooth Pass Through measurements
            LineInLevelGroupBox.Visible = True
            InputRangeGroupBox.Visible = False
            'Bluetooth Pass Through override
            InputOffRadioButton.Enabled = False
            MicrophoneInputSourceRadioButton.Enabled = False
            OutputOffRadioButton.Enabled = False
            SpeakerOutputRadioButton.Enabled = False
            LineOutLevelGroupBox.Enabled = True
            MonitorSourceAnalogueInputRadioButton.Enabled = False
            MonitorSourceAnalogueOutputRadioButton.Enabled = False
            ' Forcing Line raises CheckedChanged and re-enters this method, which brings the
            ' range, phantom power and calibration controls in line with Line input and output.
            LineInputSourceRadioButton.Checked = True
            LineOutputRadioButton.Checked = True
            LineOutLevelPeakLabel.Visible = True
        Else
            'Bluetooth support with measurements (not pass through etc)
            LineInLevelGroupBox.Visible = False
            InputRangeGroupBox.Visible = True
            LineOutLevelPeakLabel.Visible = False
            'Bluetooth profile settings
            InputOffRadioButton.Enabled = True
            MicrophoneInputSourceRadioButton.Enabled = True
            OutputOffRadioButton.Enabled = True
            SpeakerOutputRadioButton.Enabled = True
            LineOutLevelGroupBox.Enabled = True
            MonitorSourceAnalogueInputRadioButton.Enabled = True
            MonitorSourceAnalogueOutputRadioButton.Enabled = True

            ' Measurement mode. Each profile, role or function makes the test set either a
            ' Bluetooth audio sink or a Bluetooth audio source. As a sink, analogue input is
            ' disabled and forced Off, and received audio can be monitored. As a source, analogue
            ' output is disabled and forced Off, the digital output level is enabled, and
            ' transmitted audio can be monitored. If no case matches, these controls keep their
            ' previous state.
            Select Case mBluetoothProfileConfiguration.profileType
                Case BluetoothProfileType.A2dp
                    Select Case mBluetoothProfileConfiguration.a2dpTestSetRole
                        Case A2dpTestSetRole.AudioSink
                            ' The input is forced Off even though its group box is disabled, so
                            ' ReadDialog reports Off rather than a stale source.
                            InputGroupBox.Enabled = False
                            OutputGroupBox.Enabled = True
                            BluetoothDigitalOutputGroupBox.Enabled = False
                            InputOffRadioButton.Checked = True
                            MonitorSourceReceivedBluetoothAudioRadioButton.Enabled = True
                            MonitorSourceTransmittedBluetoothAudioRadioButton.Enabled = False
                        Case A2dpTestSetRole.AudioSource
                            InputGroupBox.Enabled = True
                            OutputGroupBox.Enabled = False
                            BluetoothDigitalOutputGroupBox.Enabled = True
                            OutputOffRadioButton.Checked = True
                            MonitorSourceReceivedBluetoothAudioRadioButton.Enabled = False
                            MonitorSourceTransmittedBluetoothAudioRadioButton.Enabled = True
                    End Select
                Case BluetoothProfileType.HsHfForHandsFree, BluetoothProfileType.HsHfForHeadset
                    Select Case mBluetoothProfileConfiguration.hsHfTestSetRole
                        Case HsHfTestSetRole.HandsFree
                            Select Case mBluetoothProfileConfiguration.dutMeasurementTarget
                                Case DutMeasurementTarget.Microphone
                                    InputGroupBox.Enabled = False
                                    OutputGroupBox.Enabled = True
                                    BluetoothDigitalOutputGroupBox.Enabled = False
                                    InputOffRadioButton.Checked = True
                                    MonitorSourceReceivedBluetoothAudioRadioButton.Enabled = True
                                    MonitorSourceTransmittedBluetoothAudioRadioButton.Enabled = False
                                Case DutMeasurementTarget.Speaker, DutMeasurementTarget.MicSpeaker
                                    InputGroupBox.Enabled = True
                                    OutputGroupBox.Enabled = False
                                    BluetoothDigitalOutputGroupBox.Enabled = True
                                    OutputOffRadioButton.Checked = True
                                    MonitorSourceReceivedBluetoothAudioRadioButton.Enabled = False
                                    MonitorSourceTransmittedBluetoothAudioRadioButton.Enabled = True
                            End Select
                        Case HsHfTestSetRole.Headset
                            Select Case mBluetoothProfileConfiguration.testSetFunction
                                Case TestSetFunction.InitiatorZidane
                                    InputGroupBox.Enabled = False
                                    OutputGroupBox.Enabled = True
                                    BluetoothDigitalOutputGroupBox.Enabled = False
                                    InputOffRadioButton.Checked = True
                                    MonitorSourceReceivedBluetoothAudioRadioButton.Enabled = True
                                    MonitorSourceTransmittedBluetoothAudioRadioButton.Enabled = False
                                Case TestSetFunction.ResponderPirlo
                                    InputGroupBox.Enabled = True
                                    OutputGroupBox.Enabled = False
                                    BluetoothDigitalOutputGroupBox.Enabled = True
                                    OutputOffRadioButton.Checked = True
                                    MonitorSourceReceivedBluetoothAudioRadioButton.Enabled = False
                                    MonitorSourceTransmittedBluetoothAudioRadioButton.Enabled = True
                            End Select
                    End Select
                Case BluetoothProfileType.Oob
                    Select Case mBluetoothProfileConfiguration.testSetFunction
                        Case TestSetFunction.InitiatorZidane
                            InputGroupBox.Enabled = False
                            OutputGroupBox.Enabled = True
                            BluetoothDigitalOutputGroupBox.Enabled = False
                            InputOffRadioButton.Checked = True
                            MonitorSourceReceivedBluetoothAudioRadioButton.Enabled = True
                            MonitorSourceTransmittedBluetoothAudioRadioButton.Enabled = False
                        Case TestSetFunction.ResponderPirlo
                            InputGroupBox.Enabled = True
                            OutputGroupBox.Enabled = False
                            BluetoothDigitalOutputGroupBox.Enabled = True
                            OutputOffRadioButton.Checked = True
                            MonitorSourceReceivedBluetoothAudioRadioButton.Enabled = False
                            MonitorSourceTransmittedBluetoothAudioRadioButton.Enabled = True
                    End Select
            End Select
            ' These two lines override the True set above, so analogue monitor sources are only
            ' offered when the matching analogue group box is usable.
            MonitorSourceAnalogueInputRadioButton.Enabled = InputGroupBox.Enabled
            MonitorSourceAnalogueOutputRadioButton.Enabled = OutputGroupBox.Enabled
        End If

        'If the monitor source is disabled then set its option to off
        If CheckedDisabledRadioButton(MonitorSourceAnalogueInputRadioButton) Or _
        CheckedDisabledRadioButton(MonitorSourceAnalogueOutputRadioButton) Or _
        CheckedDisabledRadioButton(MonitorSourceReceivedBluetoothAudioRadioButton) Or _
        CheckedDisabledRadioButton(MonitorSourceTransmittedBluetoothAudioRadioButton) _
        Then
            ' Off is re-enabled first so the fallback always lands on a selectable button.
            MonitorSourceOffRadioButton.Enabled = True
            MonitorSourceOffRadioButton.Checked = True
        End If

    End Sub

    ''' <summary>
    ''' True for a button that is checked but disabled, so the user could not have chosen it in its
    ''' current state.
    ''' </summary>
    Private Function CheckedDisabledRadioButton(ByVal radioButton As System.Windows.Forms.RadioButton) As Boolean
        If radioButton.Checked And Not radioButton.Enabled Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub InputOffRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InputOffRadioButton.CheckedChanged
        ConfigureDialogOptions()
    End Sub

    ''' <summary>
    ''' The line level and speaker controls use the ...Log helpers, while the monitor volume and
    ''' Bluetooth level controls use the plain ones. TrackBar.Scroll is raised only by user moves,
    ''' so setting the trackbar here does not loop back into the text box.
    ''' </summary>
    Private Sub LineInLevelTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LineInLevelTextBox.TextChanged
        'Set the Line In Level trackbar value based on the text box contents
        UpdateTrackBarFromTextLog(LineInLevelTextBox.Text, LineInLevelTrackBar, mLineInLevelTrackBarScaleFactor)

        'Update the Peak Level label to reflect the Line In Level text box contents
        UpdatePeakVoltageLabel(LineInLevelTextBox.Text, LineInLevelPeakLabel)
    End Sub

    Private Sub LineOutLevelTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LineOutLevelTextBox.TextChanged
        'Set the Line Out Level trackbar value based on the text box contents
        UpdateTrackBarFromTextLog(LineOutLevelTextBox.Text, LineOutLevelTrackBar, mLineOutLevelTrackBarScaleFactor)

        'Update the Peak Level label to reflect the Line Out Level text box contents
        UpdatePeakVoltageLabel(LineOutLevelTextBox.Text, LineOutLevelPeakLabel)
    End Sub

    Private Sub BluetoothDigitalPeakLevelTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BluetoothDigitalPeakLevelTextBox.TextChanged
        'Set the Bluetooth Digital Output Peak Level trackbar value based on the text box contents
        UpdateTrackBarFromText(BluetoothDigitalPeakLevelTextBox.Text, BluetoothDigitalOutputPeakLevelTrackBar, mBluetoothDigitalOutputPeakLevelTrackBarScaleFactor)
    End Sub

    ''' <summary>
    ''' Writing the text box raises LineInLevelTextBox_TextChanged, which resyncs the trackbar from
    ''' the rounded text.
    ''' </summary>
    Private Sub LineInLevelTrackBar_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LineInLevelTrackBar.Scroll
        'Set the Line In Level text box based on the trackbar value
        UpdateTextBoxFromTrackBarLog(LineInLevelTextBox, LineInLevelTrackBar, mLineInLevelTrackBarScaleFactor, mLineInLevelTextBoxRoundingValue)

        'Update the Peak Level label to reflect the Line In Level trackbar value
        UpdatePeakVoltageLabel(LineInLevelTextBox.Text, LineInLevelPeakLabel)
    End Sub

    Private Sub LineOutLevelTrackBar_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LineOutLevelTrackBar.Scroll
        'Set the Line Out Level text box based on the trackbar value
        UpdateTextBoxFromTrackBarLog(LineOutLevelTextBox, LineOutLevelTrackBar, mLineOutLevelTrackBarScaleFactor, mLineOutLevelTextBoxRoundingValue)

        'Update the Peak Level label to reflect the Line Out Level trackbar value
        UpdatePeakVoltageLabel(LineOutLevelTextBox.Text, LineOutLevelPeakLabel)
    End Sub

    Private Sub BluetoothDigitalOutputPeakLevelTrackBar_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BluetoothDigitalOutputPeakLevelTrackBar.Scroll
        'Set the Bluetooth Digital Output Peak Level text box based on the trackbar value
        UpdateTextBoxFromTrackBar(BluetoothDigitalPeakLevelTextBox, BluetoothDigitalOutputPeakLevelTrackBar, mBluetoothDigitalOutputPeakLevelTrackBarScaleFactor, mBluetoothDigitalOutputPeakLevelTextBoxRoundingValue)
    End Sub

    Private Sub LineOutputRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LineOutputRadioButton.CheckedChanged
        ConfigureDialogOptions()
    End Sub

    ''' <summary>
    ''' InputOffRadioButton.CheckedChanged is also handled by InputOffRadioButton_CheckedChanged, so
    ''' ConfigureDialogOptions runs from both handlers for that button. A source switch raises this
    ''' once for the button losing the check and once for the one gaining it.
    ''' </summary>
    Private Sub InputSourceRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LineInputSourceRadioButton.CheckedChanged, MicrophoneInputSourceRadioButton.CheckedChanged, InputOffRadioButton.CheckedChanged
        ' An open range information form follows the input source. It is closed when the input is
        ' switched Off.
        If Not mInputRangeInformationForm Is Nothing Then
            If LineInputSourceRadioButton.Checked Then
                mInputRangeInformationForm.RangeType = RangeInformationForm.ManualRangeTypes.LineInput
            ElseIf MicrophoneInputSourceRadioButton.Checked Then
                mInputRangeInformationForm.RangeType = RangeInformationForm.ManualRangeTypes.MicInput
            Else
                mInputRangeInformationForm.Close()
            End If
        End If
        ConfigureDialogOptions()
    End Sub

    Private Sub MonitorAnalogueAudioInputVolumeTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MonitorAnalogueAudioInputVolumeTextBox.TextChanged
        'Set the Monitor Analogue Audio Input Volume trackbar value based on the text box contents
        UpdateTrackBarFromText(MonitorAnalogueAudioInputVolumeTextBox.Text, MonitorAnalogueAudioInputVolumeTrackBar, mMonitorVolumeTrackBarScaleFactor)
    End Sub

    Private Sub MonitorAnalogueAudioInputVolumeTrackBar_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MonitorAnalogueAudioInputVolumeTrackBar.Scroll
        'Set the Monitor Analogue Audio Input Volume text box based on the trackbar value
        UpdateTextBoxFromTrackBar(MonitorAnalogueAudioInputVolumeTextBox, MonitorAnalogueAudioInputVolumeTrackBar, mMonitorVolumeTrackBarScaleFactor, mMonitorVolumeTextBoxRoundingValue)
    End Sub

    Private Sub MonitorAnalogueAudioOutputVolumeTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MonitorAnalogueAudioOutputVolumeTextBox.TextChanged
        'Set the Monitor Analogue Audio Output Volume trackbar value based on the text box contents
        UpdateTrackBarFromText(MonitorAnalogueAudioOutputVolumeTextBox.Text, MonitorAnalogueAudioOutputVolumeTrackBar, mMonitorVolumeTrackBarScaleFactor)
    End Sub

    Private Sub MonitorAnalogueAudioOutputVolumeTrackBar_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MonitorAnalogueAudioOutputVolumeTrackBar.Scroll
        'Set the Monitor Analogue Audio Output Volume text box based on the trackbar value
        UpdateTextBoxFromTrackBar(MonitorAnalogueAudioOutputVolumeTextBox, MonitorAnalogueAudioOutputVolumeTrackBar, mMonitorVolumeTrackBarScaleFactor, mMonitorVolumeTextBoxRoundingValue)
    End Sub

    Private Sub MonitorRxBluetoothAudioVolumeTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MonitorRxBluetoothAudioVolumeTextBox.TextChanged
        'Set the Monitor Rx Bluetooth Audio Volume trackbar value based on the text box contents
        UpdateTrackBarFromText(MonitorRxBluetoothAudioVolumeTextBox.Text, MonitorRxBluetoothAudioVolumeTrackBar, mMonitorVolumeTrackBarScaleFactor)
    End Sub

    Private Sub MonitorRxBluetoothAudioVolumeTrackBar_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MonitorRxBluetoothAudioVolumeTrackBar.Scroll
        'Set the Monitor Rx Bluetooth Audio Volume text box based on the trackbar value
        UpdateTextBoxFromTrackBar(MonitorRxBluetoothAudioVolumeTextBox, MonitorRxBluetoothAudioVolumeTrackBar, mMonitorVolumeTrackBarScaleFactor, mMonitorVolumeTextBoxRoundingValue)
    End Sub

    Private Sub MonitorTxBluetoothAudioVolumeTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MonitorTxBluetoothAudioVolumeTextBox.TextChanged
        'Set the Monitor Tx Bluetooth Audio Volume trackbar value based on the text box contents
        UpdateTrackBarFromText(MonitorTxBluetoothAudioVolumeTextBox.Text, MonitorTxBluetoothAudioVolumeTrackBar, mMonitorVolumeTrackBarScaleFactor)
    End Sub

    Private Sub MonitorTxBluetoothAudioVolumeTrackBar_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MonitorTxBluetoothAudioVolumeTrackBar.Scroll
        'Set the Monitor Tx Bluetooth Audio Volume text box based on the trackbar value
        UpdateTextBoxFromTrackBar(MonitorTxBluetoothAudioVolumeTextBox, MonitorTxBluetoothAudioVolumeTrackBar, mMonitorVolumeTrackBarScaleFactor, mMonitorVolumeTextBoxRoundingValue)
    End Sub

    Private Sub MonitorSourceAnalogueInputRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MonitorSourceAnalogueInputRadioButton.CheckedChanged
        ConfigureDialogOptions()
    End Sub

    Private Sub MonitorSourceAnalogueOutputRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MonitorSourceAnalogueOutputRadioButton.CheckedChanged
        ConfigureDialogOptions()
    End Sub

    Private Sub MonitorSourceOffRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MonitorSourceOffRadioButton.CheckedChanged
        ConfigureDialogOptions()
    End Sub

    Private Sub MonitorSourceReceivedBlueoothAudioRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MonitorSourceReceivedBluetoothAudioRadioButton.CheckedChanged
        ConfigureDialogOptions()
    End Sub

    Private Sub MonitorSourceTransmittedBluetoothAudioRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MonitorSourceTransmittedBluetoothAudioRadioButton.CheckedChanged
        ConfigureDialogOptions()
    End Sub

    ''' <summary>
    ''' The form closes only if the subscriber does not set ValidationFailed. Otherwise it stays
    ''' open with the user's edits intact.
    ''' </summary>
    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click

        'Update the calling form about the new test set configuration
        Dim testSetConfiguration As TestSetConfiguration
        Dim testSetConfigurationUpdatedEventArgs As TestSetConfigurationUpdatedEventArgs

        testSetConfiguration = ReadDialog()

        testSetConfigurationUpdatedEventArgs = New TestSetConfigurationUpdatedEventArgs(testSetConfiguration, False)
        OnTestSetConfigurationUpdated(testSetConfigurationUpdatedEventArgs)

        'If the test set configuration is OK then close the Test Set Configuration form, otherwise leave it open
        If Not testSetConfigurationUpdatedEventArgs.ValidationFailed Then
            Me.Close()
        End If

    End Sub

    Protected Sub OnAutomatedCalibrationStartRequested(ByVal e As CalibrationEventArgs)
        RaiseEvent AutomatedCalibrationStartRequested(Me, e)
    End Sub

    Protected Sub OnAutomatedCalibrationStopRequested(ByVal e As EventArgs)
        RaiseEvent AutomatedCalibrationStopRequested(Me, e)
    End Sub

    Protected Sub OnCalibrationDataRequested(ByVal e As CalibrationEventArgs)
        RaiseEvent CalibrationDataRequested(Me, e)
    End Sub

    Protected Sub OnCalibrationDataUpdated(ByVal e As CalibrationEventArgs)
        RaiseEvent CalibrationDataUpdated(Me, e)
    End Sub

    Protected Sub OnTestSetConfigurationUpdated(ByVal e As TestSetConfigurationUpdatedEventArgs)
        RaiseEvent TestSetConfigurationUpdated(Me, e)
    End Sub

    Private Sub OutputOffRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutputOffRadioButton.CheckedChanged
        ConfigureDialogOptions()
    End Sub

    ''' <summary>
    ''' Builds a configuration from the controls, starting from mTestSetConfiguration so that fields
    ''' with no control here, such as the calibration file paths and LCD contrast, are carried
    ''' through.
    ''' </summary>
    Private Function ReadDialog() As TestSetConfiguration
        Dim returnTestSetConfiguration As TestSetConfiguration
        Dim inputRange As TestSetInputRange
        Dim manualInputRange As TestSetManualInputRange

        'Copy the disabled fields in the test set configuration being returned to the calling form
        returnTestSetConfiguration = mTestSetConfiguration

        'Translate the input source option into an InputSource enumeration
        If InputOffRadioButton.Checked Then
            ' If no radio button in a group is checked, the related field keeps its value from
            ' mTestSetConfiguration.
            returnTestSetConfiguration.inputSource = TestSetInputSource.Off
        ElseIf LineInputSourceRadioButton.Checked Then
            returnTestSetConfiguration.inputSource = TestSetInputSource.Line
        ElseIf MicrophoneInputSourceRadioButton.Checked Then
            returnTestSetConfiguration.inputSource = TestSetInputSource.Mic
        End If

        'Translate the phantom power selection into the configuration
        returnTestSetConfiguration.phantomPowerOn = PhantomPowerOnCheckBox.Checked

        'Translate the input range option into an InputRange enumeration
        If AutoInputRangeRadioButton.Checked Then
            ' With neither range button checked, inputRange stays at the enum's default value.
            inputRange = TestSetInputRange.Auto
        ElseIf ManualInputRangeRadioButton.Checked Then
            inputRange = TestSetInputRange.Manual
        End If

        'Translate the manual input range option into a ManualInputRange enumeration
        If ManualInputRangeComboBox.Text = mManualRange1Text Then
            ' The manual range is read from the combo text even when Auto is selected. Text
            ' matching no constant leaves the enum's default value.
            manualInputRange = TestSetManualInputRange.MicPeak50mV
        ElseIf ManualInputRangeComboBox.Text = mManualRange2Text Then
            manualInputRange = TestSetManualInputRange.MicPeak100mV
        ElseIf ManualInputRangeComboBox.Text = mManualRange3Text Then
            manualInputRange = TestSetManualInputRange.MicPeak320mV
        ElseIf ManualInputRangeComboBox.Text = mManualRange4Text Then
            manualInputRange = TestSetManualInputRange.MicPeak1v
        ElseIf ManualInputRangeComboBox.Text = mManualRange5Text Then
            manualInputRange = TestSetManualInputRange.MicPeak2v
        ElseIf ManualInputRangeComboBox.Text = mManualRange6Text Then
            manualInputRange = TestSetManualInputRange.LineInPeak1275mV
        ElseIf ManualInputRangeComboBox.Text = mManualRange7Text Then
            manualInputRange = TestSetManualInputRange.LineInPeak2550mV
        ElseIf ManualInputRangeComboBox.Text = mManualRange8Text Then
            manualInputRange = TestSetManualInputRange.LineInPeak5100mV
        ElseIf ManualInputRangeComboBox.Text = mManualRange9Text Then
            manualInputRange = TestSetManualInputRange.LineInPeak10200mV
        End If

        'Save the selected analogue input range
        If LineInputSourceRadioButton.Checked Then
            'Save the selected line input range
            returnTestSetConfiguration.lineInInputRange = inputRange
            returnTestSetConfiguration.lineInManualInputRange = manualInputRange
        ElseIf MicrophoneInputSourceRadioButton.Checked Then
            'Save the selected microphone input range
            returnTestSetConfiguration.microphoneInputRange = inputRange
            ' Only Mic input stores the range in the microphone fields. Only Line input uses the
            ' line-in fields.
            returnTestSetConfiguration.microphoneManualInputRange = manualInputRange
        End If


        'Read the Line In Level setting
        returnTestSetConfiguration.digitalFSLineInputLevel = LineInLevelTextBox.Text

        'Translate the output mode option into an SpeakerMode enumeration
        If OutputOffRadioButton.Checked Then
            returnTestSetConfiguration.outputMode = TestSetOutputMode.Off
        ElseIf LineOutputRadioButton.Checked Then
            returnTestSetConfiguration.outputMode = TestSetOutputMode.Line
        ElseIf SpeakerOutputRadioButton.Checked Then
            returnTestSetConfiguration.outputMode = TestSetOutputMode.Speaker
        End If

        'Read the output volume setting
        returnTestSetConfiguration.speakerVolume = SpeakerVolumeTextBox.Text

        'Read the Line Out Level setting
        returnTestSetConfiguration.lineOutputLevel = LineOutLevelTextBox.Text

        'Read the Bluetooth Digital Out Peak Level setting
        returnTestSetConfiguration.bluetoothDigitalOutputPeakLevel = BluetoothDigitalPeakLevelTextBox.Text

        'Read the analogue audio output type
        If MonoOneSpeakerAudioTypeRadioButton.Checked Then
            returnTestSetConfiguration.analogueAudioType = AnalogueAudioType.MonoOneChannel
        ElseIf MonoTwoSpeakerAudioTypeRadioButton.Checked Then
            returnTestSetConfiguration.analogueAudioType = AnalogueAudioType.MonoTwoChannels
        ElseIf StereoAudioTypeRadioButton.Checked Then
            returnTestSetConfiguration.analogueAudioType = AnalogueAudioType.Stereo
        End If

        'Read the LCD Contrast setting
        returnTestSetConfiguration.lcdContrast = mTestSetConfiguration.lcdContrast

        'Translate the Monitor Source option into a TestSetMonitorSource enumeration
        If MonitorSourceOffRadioButton.Checked Then
            returnTestSetConfiguration.monitorSource = TestSetMonitorSource.Off
        ElseIf MonitorSourceAnalogueInputRadioButton.Checked Then
            returnTestSetConfiguration.monitorSource = TestSetMonitorSource.AnalogueAudioInput
        ElseIf MonitorSourceAnalogueOutputRadioButton.Checked Then
            returnTestSetConfiguration.monitorSource = TestSetMonitorSource.AnalogueAudioOutput
        ElseIf MonitorSourceReceivedBluetoothAudioRadioButton.Checked Then
            returnTestSetConfiguration.monitorSource = TestSetMonitorSource.ReceivedBluetoothAudio
        ElseIf MonitorSourceTransmittedBluetoothAudioRadioButton.Checked Then
            returnTestSetConfiguration.monitorSource = TestSetMonitorSource.TransmittedBluetoothAudio
        End If

        'Read all the Monitor Volume settings
        returnTestSetConfiguration.monitorAnalogueInputLevel = MonitorAnalogueAudioInputVolumeTextBox.Text
        returnTestSetConfiguration.monitorAnalogueOutputLevel = MonitorAnalogueAudioOutputVolumeTextBox.Text
        returnTestSetConfiguration.monitorTxBluetoothLevel = MonitorTxBluetoothAudioVolumeTextBox.Text
        returnTestSetConfiguration.monitorRxBluetoothLevel = MonitorRxBluetoothAudioVolumeTextBox.Text

        'Read the calibration settings
        returnTestSetConfiguration.speakerCorrectionEnabled = ApplySpeakerCorrectionCheckBox.Checked
        returnTestSetConfiguration.microphoneCorrectionEnabled = ApplyMicrophoneCorrectionCheckBox.Checked

        'Return the test set configuration
        ReadDialog = returnTestSetConfiguration
    End Function

    Private Sub SpeakerOutputRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpeakerOutputRadioButton.CheckedChanged
        ConfigureDialogOptions()
    End Sub

    Private Sub SpeakerVolumeTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpeakerVolumeTextBox.TextChanged
        'Set the Speaker Volume trackbar value based on the text box contents
        UpdateTrackBarFromTextLog(SpeakerVolumeTextBox.Text, SpeakerVolumeTrackBar, mSpeakerVolumeTrackBarScaleFactor)
    End Sub

    Private Sub SpeakerVolumeTrackBar_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpeakerVolumeTrackBar.Scroll
        'Set the Speaker Volume text box based on the trackbar value
        UpdateTextBoxFromTrackBarLog(SpeakerVolumeTextBox, SpeakerVolumeTrackBar, mSpeakerVolumeTrackBarScaleFactor, mSpeakerVolumeTextBoxRoundingValue)
    End Sub

    ''' <summary>
    ''' Shows the peak equivalent of an RMS voltage string, peak = RMS × √2. For example, "0.707"
    ''' gives 0.99985, shown as "(1.000 V Peak)". The label keeps a fixed width, and values that do
    ''' not fit show the placeholder.
    ''' </summary>
    Private Sub UpdatePeakVoltageLabel(ByVal rmsVoltage As String, ByVal pkVoltageLabel As Label)
        Dim rmsValue As Double
        Dim formatString As String
        Dim textLength As Integer
        Dim labelString As String


        'Convert the text from the rms voltage text box into a double value
        rmsValue = ConvertStringToDouble(rmsVoltage)


        'Show a placeholder value if the rms voltage text box text cannot be converted into a double value
        If Double.IsNaN(rmsValue) Then
            ' NaN is the result for text that ConvertStringToDouble cannot convert.
            pkVoltageLabel.Text = "(-.--- V Peak)"

        Else
            'Set a three decimal places format and a text length of 14
            formatString = "{0:F3}"
            ' The placeholder is 14 characters long, so an F3 result must fit in 14 characters.
            textLength = "(-.--- V Peak)".Length

            ' This test is on the RMS value, not the peak. Below 0.01 V an extra decimal
            ' place is shown and one more character is allowed. For example, 0.005 gives "(0.0071
            ' V Peak)", which is 15 characters.
            If rmsValue < 0.01 Then
                'Set a four decimal places format and a text length of 15
                formatString = "{0:F4}"
                textLength += 1
            End If

            'Set the peak voltage label text
            labelString = "(" + String.Format(formatString, rmsValue * Math.Sqrt(2)) + " V Peak)"

            'Check if the text length is greater that the length expected
            If labelString.Length > textLength Then
                ' The placeholder covers peaks of 9.9995 V and above. For example, RMS 8 gives
                ' "(11.314 V Peak)", which is 15 characters against 14. It also covers any
                ' negative input, such as -0.5, which gives "(-0.7071 V Peak)", 16 characters
                ' against 15.
                labelString = "(-.--- V Peak)"
            End If

            'Set the peak voltage text
            pkVoltageLabel.Text = labelString
        End If
    End Sub

    ''' <summary>
    ''' Loads the controls from a configuration. Each Checked or Text assignment raises its handler,
    ''' which runs ConfigureDialogOptions or syncs the trackbars while loading. Enum values with no
    ''' matching case leave the control unchanged.
    ''' </summary>
    Private Sub WriteDialog(ByVal testSetConfiguration As TestSetConfiguration)
        Dim inputRange As TestSetInputRange
        Dim manualInputRange As TestSetManualInputRange

        'Translate the InputSource enumeration into the input source option
        Select Case testSetConfiguration.inputSource
            ' With input Off, inputRange and manualInputRange stay at their default enum values
            ' and are still written to the range controls below.
            Case TestSetInputSource.Off
                InputOffRadioButton.Checked = True
            Case TestSetInputSource.Line
                LineInputSourceRadioButton.Checked = True
                ' The selected source decides whether the line-in or microphone range fields are
                ' shown. This mirrors the save rule in ReadDialog.
                inputRange = testSetConfiguration.lineInInputRange
                manualInputRange = testSetConfiguration.lineInManualInputRange
            Case TestSetInputSource.Mic
                MicrophoneInputSourceRadioButton.Checked = True
                inputRange = testSetConfiguration.microphoneInputRange
                manualInputRange = testSetConfiguration.microphoneManualInputRange
        End Select

        'Translate the phantom power selection into the radio button
        PhantomPowerOnCheckBox.Checked = testSetConfiguration.phantomPowerOn

        'Translate the InputRange enumeration into the input range radio buttons
        Select Case inputRange
            Case TestSetInputRange.Manual
                ManualInputRangeRadioButton.Checked = True
            Case TestSetInputRange.Auto
                AutoInputRangeRadioButton.Checked = True
        End Select

        'Translate the TestSetManualInputRange enumeration into the Manual input range combo box
        WriteManualInputRangeComboBox(manualInputRange)

        'Write the Line In Level setting
        LineInLevelTextBox.Text = testSetConfiguration.digitalFSLineInputLevel

        'Update the Peak Level label to reflect the Line In Level value
        UpdatePeakVoltageLabel(testSetConfiguration.digitalFSLineInputLevel, LineInLevelPeakLabel)

        'Translate the TestSetOutputMode enumeration into the output mode radio buttons
        Select Case testSetConfiguration.outputMode
            Case TestSetOutputMode.Off
                OutputOffRadioButton.Checked = True
            Case TestSetOutputMode.Line
                LineOutputRadioButton.Checked = True
            Case TestSetOutputMode.Speaker
                SpeakerOutputRadioButton.Checked = True
        End Select

        'Write the output volume setting
        SpeakerVolumeTextBox.Text = testSetConfiguration.speakerVolume

        'Write the Line Out Level setting
        LineOutLevelTextBox.Text = testSetConfiguration.lineOutputLevel

        'Write the Bluetooth Digital Out Peak Level setting
        BluetoothDigitalPeakLevelTextBox.Text = testSetConfiguration.bluetoothDigitalOutputPeakLevel

        'Update the Peak Level label to reflect the Line Out Level value
        UpdatePeakVoltageLabel(testSetConfiguration.lineOutputLevel, LineOutLevelPeakLabel)

        'Write the analogue audio output type
        Select Case testSetConfiguration.analogueAudioType
            Case AnalogueAudioType.MonoOneChannel
                MonoOneSpeakerAudioTypeRadioButton.Checked = True
            Case AnalogueAudioType.MonoTwoChannels
                MonoTwoSpeakerAudioTypeRadioButton.Checked = True
            Case AnalogueAudioType.Stereo
                StereoAudioTypeRadioButton.Checked = True
        End Select

        'Translate the TestSetMonitorSource enumeration into the Monitor Source radio buttons
        Select Case testSetConfiguration.monitorSource
            Case TestSetMonitorSource.Off
                MonitorSourceOffRadioButton.Checked = True
            Case TestSetMonitorSource.AnalogueAudioInput
                MonitorSourceAnalogueInputRadioButton.Checked = True
            Case TestSetMonitorSource.AnalogueAudioOutput
                MonitorSourceAnalogueOutputRadioButton.Checked = True
            Case TestSetMonitorSource.ReceivedBluetoothAudio
                MonitorSourceReceivedBluetoothAudioRadioButton.Checked = True
            Case TestSetMonitorSource.TransmittedBluetoothAudio
                MonitorSourceTransmittedBluetoothAudioRadioButton.Checked = True
        End Select

        'Write all the Monitor Volume settings
        MonitorAnalogueAudioInputVolumeTextBox.Text = testSetConfiguration.monitorAnalogueInputLevel
        MonitorAnalogueAudioOutputVolumeTextBox.Text = testSetConfiguration.monitorAnalogueOutputLevel
        MonitorTxBluetoothAudioVolumeTextBox.Text = testSetConfiguration.monitorTxBluetoothLevel
        MonitorRxBluetoothAudioVolumeTextBox.Text = testSetConfiguration.monitorRxBluetoothLevel

        'Write the Calibration settings
        ApplySpeakerCorrectionCheckBox.Checked = testSetConfiguration.speakerCorrectionEnabled
        ' These are set last, and their CheckedChanged handlers re-run ConfigureDialogOptions
        ' against the fully loaded controls.
        ApplyMicrophoneCorrectionCheckBox.Checked = testSetConfiguration.microphoneCorrectionEnabled

    End Sub

    ''' <summary>
    ''' Maps each enum value to its "Range n" text. Range 1 to 5 are the microphone ranges and Range
    ''' 6 to 9 the line-in ranges. In a DropDownList combo, Text can only select an item already in
    ''' the list.
    ''' </summary>
    Private Sub WriteManualInputRangeComboBox(ByVal manualInputRange As TestSetManualInputRange)
        Select Case manualInputRange
            Case TestSetManualInputRange.MicPeak50mV
                ManualInputRangeComboBox.Text = mManualRange1Text
            Case TestSetManualInputRange.MicPeak100mV
                ManualInputRangeComboBox.Text = mManualRange2Text
            Case TestSetManualInputRange.MicPeak320mV
                ManualInputRangeComboBox.Text = mManualRange3Text
            Case TestSetManualInputRange.MicPeak1v
                ManualInputRangeComboBox.Text = mManualRange4Text
            Case TestSetManualInputRange.MicPeak2v
                ManualInputRangeComboBox.Text = mManualRange5Text
            Case TestSetManualInputRange.LineInPeak1275mV
                ManualInputRangeComboBox.Text = mManualRange6Text
            Case TestSetManualInputRange.LineInPeak2550mV
                ManualInputRangeComboBox.Text = mManualRange7Text
            Case TestSetManualInputRange.LineInPeak5100mV
                ManualInputRangeComboBox.Text = mManualRange8Text
            Case TestSetManualInputRange.LineInPeak10200mV
                ManualInputRangeComboBox.Text = mManualRange9Text
        End Select
    End Sub

    ''' <summary>
    ''' Only one information form exists at a time, so a click while one is open does nothing. It is
    ''' shown as an owned, modeless form, so it closes along with this form.
    ''' </summary>
    Private Sub ManualInputRangeInfoButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ManualInputRangeInfoButton.Click
        Dim rangeInfoPosition As Point
        'If the range information message box is not currently visible then show it
        If mInputRangeInformationForm Is Nothing Then
            'An options range info button has been clicked and the range information message box is not currently visible 
            'Only show the message box if an options range is active
            If Not (InputOffRadioButton.Checked) Then
                'An options range is active

                'Calculate the position of the range information form
                rangeInfoPosition.X = Me.Location.X
                ' The form is placed level with the top of the Analogue Input group. The gap
                ' between Bounds and DisplayRectangle adds the title bar and border height. For
                ' example, a form at Y 200 with a 634 outer and 604 inner height gives 200 + 11 +
                ' 30 = 241.
                rangeInfoPosition.Y = Me.Location.Y + InputGroupBox.Location.Y + (Me.Bounds.Height - Me.DisplayRectangle.Height)

                'Instantiate the RangeInformationForm form
                If LineInputSourceRadioButton.Checked Then
                    mInputRangeInformationForm = New RangeInformationForm(RangeInformationForm.ManualRangeTypes.LineInput, rangeInfoPosition)
                Else
                    mInputRangeInformationForm = New RangeInformationForm(RangeInformationForm.ManualRangeTypes.MicInput, rangeInfoPosition)
                End If

                ' The reference is cleared only through this closed event.
                AddHandler mInputRangeInformationForm.RangeInformationFormClosed, AddressOf RangeInformationFormClosed

                'Show the RangeInformationForm form
                mInputRangeInformationForm.Show(Me)
            Else
                'An options range is not active
                'Do not show the range information message box
            End If
        End If
    End Sub

    Private Sub RangeInformationFormClosed(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The sender is compared with the current reference so that closing an older form cannot
        ' clear the reference to a newer one.
        If CType(sender, RangeInformationForm) Is mInputRangeInformationForm Then
            mInputRangeInformationForm = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Replaces the stored configuration and reloads the controls. The Bluetooth and pass-through
    ''' mode fields are not changed.
    ''' </summary>
    Public Sub UpdateTestSetConfiguration(ByVal testSetConfiguration As TestSetConfiguration)
        'Set the object fields to their default values
        mTestSetConfiguration = testSetConfiguration

        'Populate the dialog with the test set configuration
        WriteDialog(mTestSetConfiguration)

        'Use information in the test set configuration to configure the options available in the dialog
        ConfigureDialogOptions()
    End Sub

    ''' <summary>
    ''' Runs the same subscriber check as OK on the current dialog contents, without closing the
    ''' form.
    ''' </summary>
    Private Function ValidateConfigFailed() As Boolean
        Dim testSetConfiguration As TestSetConfiguration
        Dim eventArgs As TestSetConfigurationUpdatedEventArgs

        testSetConfiguration = ReadDialog()
        eventArgs = New TestSetConfigurationUpdatedEventArgs(testSetConfiguration, True)
        OnTestSetConfigurationUpdated(eventArgs)

        If eventArgs.ValidationFailed Then
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' A failed check keeps focus in the box and restores the value from mTestSetConfiguration, not
    ''' the last value typed.
    ''' </summary>
    Private Sub MonitorAnalogueAudioInputVolumeTextBox_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MonitorAnalogueAudioInputVolumeTextBox.Validating
        e.Cancel = ValidateConfigFailed()
        If e.Cancel Then
            MonitorAnalogueAudioInputVolumeTextBox.Text = mTestSetConfiguration.monitorAnalogueInputLevel
        End If
    End Sub

    Private Sub MonitorAnalogueAudioOutputVolumeTextBox_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MonitorAnalogueAudioOutputVolumeTextBox.Validating
        e.Cancel = ValidateConfigFailed()
        If e.Cancel Then
            MonitorAnalogueAudioOutputVolumeTextBox.Text = mTestSetConfiguration.monitorAnalogueOutputLevel
        End If
    End Sub

    Private Sub MonitorRxBluetoothAudioVolumeTextBox_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MonitorRxBluetoothAudioVolumeTextBox.Validating
        e.Cancel = ValidateConfigFailed()
        If e.Cancel Then
            MonitorRxBluetoothAudioVolumeTextBox.Text = mTestSetConfiguration.monitorRxBluetoothLevel
        End If
    End Sub

    Private Sub MonitorTxBluetoothAudioVolumeTextBox_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MonitorTxBluetoothAudioVolumeTextBox.Validating
        e.Cancel = ValidateConfigFailed()
        If e.Cancel Then
            MonitorTxBluetoothAudioVolumeTextBox.Text = mTestSetConfiguration.monitorTxBluetoothLevel
        End If
    End Sub

    Private Sub LineOutLevelTextBox_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles LineOutLevelTextBox.Validating
        e.Cancel = ValidateConfigFailed()
        If e.Cancel Then
            LineOutLevelTextBox.Text = mTestSetConfiguration.lineOutputLevel
        End If
    End Sub

    Private Sub SpeakerVolumeTextBox_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SpeakerVolumeTextBox.Validating
        e.Cancel = ValidateConfigFailed()
        If e.Cancel Then
            SpeakerVolumeTextBox.Text = mTestSetConfiguration.speakerVolume
        End If
    End Sub

    Private Sub BluetoothDigitalOutputPeakLevelTextBox_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles BluetoothDigitalPeakLevelTextBox.Validating
        e.Cancel = ValidateConfigFailed()
        If e.Cancel Then
            BluetoothDigitalPeakLevelTextBox.Text = mTestSetConfiguration.bluetoothDigitalOutputPeakLevel
        End If
    End Sub

#End Region

End Class
