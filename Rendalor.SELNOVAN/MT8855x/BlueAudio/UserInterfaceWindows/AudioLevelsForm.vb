Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase

Namespace MT8855x.BlueAudio.UserInterfaceWindows
''' <summary>
''' Tool window that turns slider moves into level-updated events. Configuration flows in through
''' the Update methods and values flow out only through the four events.
''' </summary>
Public Class AudioLevelsForm

    Private Const mLineOutLevelLabelText As String = "Line Out"
    Private Const mSpeakerVolumeLabelText As String = "Speaker"


    ''' <summary>
    ''' Line-out range is 1 to 2000, and 2000 / 125 gives 16 tick intervals. The scale factor and
    ''' rounding value are passed to the same conversion functions that build the text box value.
    ''' </summary>
    Private Const mLineOutLevelTrackBarMaximumValue As Integer = 2000
    Private Const mLineOutLevelTrackBarMinimumValue As Integer = 1
    Private Const mLineOutLevelTrackBarTickFrequency As Integer = 125
    Private Const mLineOutLevelTextBoxRoundingValue As Integer = 3
    Private Const mLineOutLevelTrackBarScaleFactor As Integer = 1000

    Private Const mMonitorVolumeTrackBarMaximumValue As Integer = 100
    Private Const mMonitorVolumeTrackBarMinimumValue As Integer = 0
    ''' <summary>
    ''' 100 / 6 leaves a remainder of 4, so the last regular tick falls at 96 rather than 100.
    ''' </summary>
    Private Const mMonitorVolumeTrackBarTickFrequency As Integer = 6
    Private Const mMonitorVolumeTextBoxRoundingValue As Integer = 0
    Private Const mMonitorVolumeTrackBarScaleFactor As Integer = 1


    ''' <summary>
    ''' Speaker range is 10 to 2830, and (2830 - 10) / 188 = 15 tick intervals.
    ''' </summary>
    Private Const mSpeakerVolumeTrackBarMaximumValue As Integer = 2830
    Private Const mSpeakerVolumeTrackBarMinimumValue As Integer = 10
    Private Const mSpeakerVolumeTrackBarTickFrequency As Integer = 188
    Private Const mSpeakerVolumeTextBoxRoundingValue As Integer = 2
    Private Const mSpeakerVolumeTrackBarScaleFactor As Integer = 1000

    ''' <summary>
    ''' No tick frequency is set for the DUT bars, so the default of 1 puts a tick on every level
    ''' from 1 to 15.
    ''' </summary>
    Private Const mDutLevelTrackBarScaleFactor As Integer  = 1
    Private Const mDutLevelTrackBarMaximumValue As Integer  = 15
    Private Const mDutLevelTrackBarMinimumValue As Integer  = 1
    Private Const mDutLevelTextBoxRoundingValue As Integer  = 0


#Region " Variables"

    Private mBluetoothConfiguration As BluetoothConfiguration
    Private mBluetoothProfileConfiguration As BluetoothProfileConfiguration
    Private mTestSetConfiguration As TestSetConfiguration

#End Region


#Region "Events"

    Public Event DutMicrophoneLevelUpdated(ByVal sender As Object, ByVal e As AudioLevelUpdatedEventArgs)
    Public Event DutSpeakerLevelUpdated(ByVal sender As Object, ByVal e As AudioLevelUpdatedEventArgs)
    Public Event TestSetOutputLevelUpdated(ByVal sender As Object, ByVal e As AudioLevelUpdatedEventArgs)
    Public Event TestSetMonitorLevelUpdated(ByVal sender As Object, ByVal e As AudioLevelUpdatedEventArgs)

#End Region

    ''' <summary>
    ''' The DUT and monitor bars keep one fixed range. The line-out/speaker bar shares one control
    ''' between two ranges and is reprogrammed per mode in SetMt8855aLevels.
    ''' </summary>
    Public Sub New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

        ' Program the range of the Trackbar
        DutMicrophoneLevelTrackBar.Maximum = mDutLevelTrackBarMaximumValue
        DutMicrophoneLevelTrackBar.Minimum = mDutLevelTrackBarMinimumValue

        ' Program the range of the Trackbar
        DutSpeakerLevelTrackBar.Maximum = mDutLevelTrackBarMaximumValue
        DutSpeakerLevelTrackBar.Minimum = mDutLevelTrackBarMinimumValue


        ' Program the range of the Trackbar
        MT8855AMonitorVolumeTrackBar.Maximum = mMonitorVolumeTrackBarMaximumValue
        MT8855AMonitorVolumeTrackBar.Minimum = mMonitorVolumeTrackBarMinimumValue
        MT8855AMonitorVolumeTrackBar.TickFrequency = mMonitorVolumeTrackBarTickFrequency


        SetDutLevels(Nothing)
        SetMt8855aLevels(Nothing)

    End Sub

#Region "Form Code"

    Private Sub AudioLevelsForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a user close is turned into a hide. Closes for other reasons, such as application
        ' exit or Windows shutdown, fall through so they are not blocked.
        If (e.CloseReason = CloseReason.UserClosing) Then
            'Instead of closing the window we hide it so
            '  it  only becomes visible from the interface window
            Me.Visible = False

            ' Cancelling keeps the form and its handlers alive, so subscribers and the stored
            ' configurations survive between showings.
            e.Cancel = True
        End If
    End Sub


#End Region

#Region "Event Functions"

    Private Sub DutMicrophoneLevelTrackBar_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DutMicrophoneLevelTrackBar.Scroll
        Dim audioLevelUpdatedEventArgs As AudioLevelUpdatedEventArgs = Nothing

        ' updates a TextBox object from the respective TrackBar object
        ConversionFunctions.UpdateTextBoxFromTrackBar(DUTMicrophoneLevelTextBox, DutMicrophoneLevelTrackBar, mDutLevelTrackBarScaleFactor, mDutLevelTextBoxRoundingValue)

        ' create the event arguments
        audioLevelUpdatedEventArgs = New AudioLevelUpdatedEventArgs(DUTMicrophoneLevelTextBox.Text, AudioLevelUpdatedEventArgs.LevelType.DutMicrophoneLevel, False)

        ' raise the event
        OnDutMicrophoneLevelUpdated(audioLevelUpdatedEventArgs)

        ' remove the event arguments
        audioLevelUpdatedEventArgs = Nothing

    End Sub

    Private Sub DutSpeakerLevelTrackBar_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DutSpeakerLevelTrackBar.Scroll
        Dim audioLevelUpdatedEventArgs As AudioLevelUpdatedEventArgs = Nothing

        ' updates a TextBox object from the respective TrackBar object
        ConversionFunctions.UpdateTextBoxFromTrackBar(DUTSpeakerLevelTextBox, DutSpeakerLevelTrackBar, mDutLevelTrackBarScaleFactor, mDutLevelTextBoxRoundingValue)

        ' create the event arguments
        audioLevelUpdatedEventArgs = New AudioLevelUpdatedEventArgs(DUTSpeakerLevelTextBox.Text, AudioLevelUpdatedEventArgs.LevelType.DutSpeakerLevel, False)

        ' raise the event
        OnDutSpeakerLevelUpdated(audioLevelUpdatedEventArgs)

        ' remove the event arguments
        audioLevelUpdatedEventArgs = Nothing

    End Sub

    Private Sub MT8855ALineOutSpeakerLevelTrackBar_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MT8855ALineOutSpeakerLevelTrackBar.Scroll
        Dim audioLevelUpdatedEventArgs As AudioLevelUpdatedEventArgs = Nothing

        ' update the text box in the GUI by the user
        ' perform the scaling of the text box according to the audio device
        Select Case (mTestSetConfiguration.outputMode)
            Case TestSetOutputMode.LineOut
                ' updates a TextBox object from the respective TrackBar object
                ConversionFunctions.UpdateTextBoxFromTrackBarLog(MT8855ALineOutSpeakerLevelTextBox, MT8855ALineOutSpeakerLevelTrackBar, mLineOutLevelTrackBarScaleFactor, mLineOutLevelTextBoxRoundingValue)

                ' create the event arguments
                audioLevelUpdatedEventArgs = New AudioLevelUpdatedEventArgs(MT8855ALineOutSpeakerLevelTextBox.Text, AudioLevelUpdatedEventArgs.LevelType.TestSetLineOutLevel, False)
            Case TestSetOutputMode.Speaker
                ' updates a TextBox object from the respective TrackBar object
                ConversionFunctions.UpdateTextBoxFromTrackBarLog(MT8855ALineOutSpeakerLevelTextBox, MT8855ALineOutSpeakerLevelTrackBar, mSpeakerVolumeTrackBarScaleFactor, mSpeakerVolumeTextBoxRoundingValue)

                ' create the event arguments
                audioLevelUpdatedEventArgs = New AudioLevelUpdatedEventArgs(MT8855ALineOutSpeakerLevelTextBox.Text, AudioLevelUpdatedEventArgs.LevelType.TestSetSpeakerLevel, False)
            Case TestSetOutputMode.None
                ' In this mode the bar is disabled by SetMt8855aLevels, so no event is raised.
                Exit Sub
        End Select

        ' raise the event
        OnTestSetOutputLevelUpdated(audioLevelUpdatedEventArgs)

        ' remove the event arguments
        audioLevelUpdatedEventArgs = Nothing

    End Sub

    Private Sub MT8855AMonitorVolumeTrackBar_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MT8855AMonitorVolumeTrackBar.Scroll
        Dim audioLevelUpdatedEventArgs As AudioLevelUpdatedEventArgs = Nothing

        ' update the text box in the GUI by the user
        ConversionFunctions.UpdateTextBoxFromTrackBar(MT8855AMonitorVolumeTextBox, MT8855AMonitorVolumeTrackBar, mMonitorVolumeTrackBarScaleFactor, mMonitorVolumeTextBoxRoundingValue)

        ' perform the scaling of the text box according to the audio device
        Select Case (mTestSetConfiguration.monitorSource)
            ' The text box is already updated above, before the source is checked. Only the level
            ' type in the event depends on the source.
            Case TestSetMonitorSource.AalogueInput
                ' create the event arguments
                audioLevelUpdatedEventArgs = New AudioLevelUpdatedEventArgs(MT8855AMonitorVolumeTextBox.Text, AudioLevelUpdatedEventArgs.LevelType.TestSetMonitorAnalogueInputLevel, False)
            Case TestSetMonitorSource.AnalogueOutput
                ' create the event arguments
                audioLevelUpdatedEventArgs = New AudioLevelUpdatedEventArgs(MT8855AMonitorVolumeTextBox.Text, AudioLevelUpdatedEventArgs.LevelType.TestSetMonitorAnalogueOutputLevel, False)
            ' Rx and Tx share one level type, so the event alone does not say which Bluetooth
            ' direction changed.
            Case TestSetMonitorSource.RxBluetooth
                ' create the event arguments
                audioLevelUpdatedEventArgs = New AudioLevelUpdatedEventArgs(MT8855AMonitorVolumeTextBox.Text, AudioLevelUpdatedEventArgs.LevelType.TestSetMonitorBluetoothLevel, False)
            Case TestSetMonitorSource.TxBluetooth
                ' create the event arguments
                audioLevelUpdatedEventArgs = New AudioLevelUpdatedEventArgs(MT8855AMonitorVolumeTextBox.Text, AudioLevelUpdatedEventArgs.LevelType.TestSetMonitorBluetoothLevel, False)
            Case TestSetMonitorSource.None
                Exit Sub
        End Select

        ' raise the event
        OnTestSetMonitorLevelUpdated(audioLevelUpdatedEventArgs)

        ' remove the event arguments
        audioLevelUpdatedEventArgs = Nothing

    End Sub
#End Region

#Region "GUI"

    ''' <summary>
    ''' Setting Text and Value from code does not raise Scroll, so loading a configuration never
    ''' echoes back as an update event.
    ''' </summary>
    Private Sub SetMt8855aLevels(ByVal testSetConfiguration As TestSetConfiguration)

        ' output configuration
        Select Case (testSetConfiguration.outputMode)
            Case TestSetOutputMode.LineOut
                MT8855ALineOutSpeakerLevelLabel.Text = mLineOutLevelLabelText
                MT8855ALineOutSpeakerLevelTrackBar.Enabled = True
                ' Ranges differ per mode, so they are rewritten on every update before the stored
                ' value is pushed into the bar. The trackbar pulls Value into the new range.
                MT8855ALineOutSpeakerLevelTrackBar.Maximum = mLineOutLevelTrackBarMaximumValue
                MT8855ALineOutSpeakerLevelTrackBar.Minimum = mLineOutLevelTrackBarMinimumValue
                MT8855ALineOutSpeakerLevelTrackBar.TickFrequency = mLineOutLevelTrackBarTickFrequency

                ' this updates the scaled value that is displayed under the track bar
                MT8855ALineOutSpeakerLevelTextBox.Text = testSetConfiguration.lineOutputLevel

                ' updates a TrackBar object from the respective TextBox object
                ConversionFunctions.UpdateTrackBarFromTextLog(MT8855ALineOutSpeakerLevelTextBox.Text, MT8855ALineOutSpeakerLevelTrackBar, mLineOutLevelTrackBarScaleFactor)
            Case TestSetOutputMode.Speaker
                MT8855ALineOutSpeakerLevelLabel.Text = mSpeakerVolumeLabelText
                MT8855ALineOutSpeakerLevelTrackBar.Enabled = True
                MT8855ALineOutSpeakerLevelTrackBar.Maximum = mSpeakerVolumeTrackBarMaximumValue
                MT8855ALineOutSpeakerLevelTrackBar.Minimum = mSpeakerVolumeTrackBarMinimumValue
                MT8855ALineOutSpeakerLevelTrackBar.TickFrequency = mSpeakerVolumeTrackBarTickFrequency

                ' this updates the scaled value that is displayed under the track bar
                MT8855ALineOutSpeakerLevelTextBox.Text = testSetConfiguration.speakerVolume

                ' updates a TrackBar object from the respective TextBox object
                ConversionFunctions.UpdateTrackBarFromTextLog(MT8855ALineOutSpeakerLevelTextBox.Text, MT8855ALineOutSpeakerLevelTrackBar, mSpeakerVolumeTrackBarScaleFactor)
            Case TestSetOutputMode.None
                MT8855ALineOutSpeakerLevelTrackBar.Enabled = False
                MT8855ALineOutSpeakerLevelTextBox.Text = ""
                ' With no output the text is cleared and the slider parked at its minimum.
                MT8855ALineOutSpeakerLevelTrackBar.Value = MT8855ALineOutSpeakerLevelTrackBar.Minimum
        End Select

        ' monitor configuration
        Select Case (testSetConfiguration.monitorSource)
            ' Same pattern as the output bar: None disables the bar and clears the text, and every
            ' other source loads its own stored level.
            Case TestSetMonitorSource.None
                MT8855AMonitorVolumeTrackBar.Enabled = False
                MT8855AMonitorVolumeTextBox.Text = ""
                MT8855AMonitorVolumeTrackBar.Value = MT8855AMonitorVolumeTrackBar.Minimum
            Case TestSetMonitorSource.AalogueInput
                ' enable the monitor
                MT8855AMonitorVolumeTrackBar.Enabled = True

                ' this updates the scaled value that is displayed under the track bar
                MT8855AMonitorVolumeTextBox.Text = testSetConfiguration.monitorAnalogueInputLevel

                ' updates a TrackBar object from the respective TextBox object
                ConversionFunctions.UpdateTrackBarFromText(MT8855AMonitorVolumeTextBox.Text, MT8855AMonitorVolumeTrackBar, mMonitorVolumeTrackBarScaleFactor)
            Case TestSetMonitorSource.AnalogueOutput
                ' enable the monitor
                MT8855AMonitorVolumeTrackBar.Enabled = True

                ' this updates the scaled value that is displayed under the track bar
                MT8855AMonitorVolumeTextBox.Text = testSetConfiguration.monitorAnalogueOutputLevel

                ' updates a TrackBar object from the respective TextBox object
                ConversionFunctions.UpdateTrackBarFromText(MT8855AMonitorVolumeTextBox.Text, MT8855AMonitorVolumeTrackBar, mMonitorVolumeTrackBarScaleFactor)
            Case TestSetMonitorSource.RxBluetooth
                ' enable the monitor
                MT8855AMonitorVolumeTrackBar.Enabled = True

                ' this updates the scaled value that is displayed under the track bar
                MT8855AMonitorVolumeTextBox.Text = testSetConfiguration.monitorRxBluetoothLevel

                ' updates a TrackBar object from the respective TextBox object
                ConversionFunctions.UpdateTrackBarFromText(MT8855AMonitorVolumeTextBox.Text, MT8855AMonitorVolumeTrackBar, mMonitorVolumeTrackBarScaleFactor)
            Case TestSetMonitorSource.TxBluetooth
                ' enable the monitor
                MT8855AMonitorVolumeTrackBar.Enabled = True

                ' this updates the scaled value that is displayed under the track bar
                MT8855AMonitorVolumeTextBox.Text = testSetConfiguration.monitorTxBluetoothLevel
                ' updates a TrackBar object from the respective TextBox object
                ConversionFunctions.UpdateTrackBarFromText(MT8855AMonitorVolumeTextBox.Text, MT8855AMonitorVolumeTrackBar, mMonitorVolumeTrackBarScaleFactor)
        End Select

    End Sub

    ''' <summary>
    ''' When advanced SCO is off, the group is only disabled and the text boxes keep their previous
    ''' values.
    ''' </summary>
    Private Sub SetDutLevels(ByVal bluetoothProfileConfiguration As BluetoothProfileConfiguration)
        If (bluetoothProfileConfiguration.useAdvancedScoConfiguration) Then
            DUTLevelsGroupBox.Enabled = True

            ' this updates the scaled value that is displayed under the track bar
            DUTSpeakerLevelTextBox.Text = bluetoothProfileConfiguration.advancedScoConfiguration.dutSpeakerLevel

            ' updates a TrackBar object from the respective TextBox object
            ConversionFunctions.UpdateTrackBarFromText(DUTSpeakerLevelTextBox.Text, DutSpeakerLevelTrackBar, mDutLevelTrackBarScaleFactor)

            ' this updates the scaled value that is displayed under the track bar
            DUTMicrophoneLevelTextBox.Text = bluetoothProfileConfiguration.advancedScoConfiguration.dutMicrophoneLevel

            ' updates a TrackBar object from the respective TextBox object
            ConversionFunctions.UpdateTrackBarFromText(DUTMicrophoneLevelTextBox.Text, DutMicrophoneLevelTrackBar, mDutLevelTrackBarScaleFactor)
        Else
            ' UpdateBluetoothConfiguration also sets this Enabled flag, and whichever of the two
            ' runs last decides it.
            DUTLevelsGroupBox.Enabled = False
        End If

    End Sub

#End Region

    ''' <summary>
    ''' These Protected raisers let a derived form raise the same events.
    ''' </summary>
    Protected Sub OnDutMicrophoneLevelUpdated(ByVal e As AudioLevelUpdatedEventArgs)
        RaiseEvent DutMicrophoneLevelUpdated(Me, e)
    End Sub

    Protected Sub OnDutSpeakerLevelUpdated(ByVal e As AudioLevelUpdatedEventArgs)
        RaiseEvent DutSpeakerLevelUpdated(Me, e)
    End Sub

    Protected Sub OnTestSetOutputLevelUpdated(ByVal e As AudioLevelUpdatedEventArgs)
        RaiseEvent TestSetOutputLevelUpdated(Me, e)
    End Sub

    Protected Sub OnTestSetMonitorLevelUpdated(ByVal e As AudioLevelUpdatedEventArgs)
        RaiseEvent TestSetMonitorLevelUpdated(Me, e)
    End Sub

    Public Sub UpdateBluetoothConfiguration(ByVal bluetoothConfiguration As BluetoothConfiguration)
        mBluetoothConfiguration = bluetoothConfiguration

        ' enable the status as the GUI is enabled as well
        DUTLevelsGroupBox.Enabled = mBluetoothConfiguration.bluetoothConnectionEnabled
    End Sub

    Public Sub UpdateBluetoothProfileConfiguration(ByVal bluetoothProfileConfiguration As BluetoothProfileConfiguration)
        mBluetoothProfileConfiguration = bluetoothProfileConfiguration

        ' update the DUT levels from the profile configuration
        SetDutLevels(bluetoothProfileConfiguration)
    End Sub

    Public Sub UpdateTestSequenceExecutionState(ByVal executionState As TestSequenceExecutionState)

        ' Only the line-out/speaker controls follow the execution state, and the monitor controls
        ' are left as they are. This Enabled state and the one from SetMt8855aLevels overwrite
        ' each other, so the later call wins.
        Select Case (executionState)
            ' the test sequence has ended
            Case TestSequenceExecutionState.Off
                ' disable the screen
                MT8855ALineOutSpeakerLevelLabel.Enabled = False
                MT8855ALineOutSpeakerLevelTextBox.Enabled = False
                MT8855ALineOutSpeakerLevelTrackBar.Enabled = False
                MT8855ALineOutSpeakerLevelUnitsLabel.Enabled = False

                ' the test procedure has started
            Case TestSequenceExecutionState.On
                ' enable the screen
                MT8855ALineOutSpeakerLevelLabel.Enabled = True
                MT8855ALineOutSpeakerLevelTextBox.Enabled = True
                MT8855ALineOutSpeakerLevelTrackBar.Enabled = True
                MT8855ALineOutSpeakerLevelUnitsLabel.Enabled = True
        End Select


    End Sub

    Public Sub UpdateTestSetConfiguration(ByVal testSetConfiguration As TestSetConfiguration)
        ' Kept so the Scroll handlers can later choose the scale and level type.
        mTestSetConfiguration = testSetConfiguration
        SetMt8855aLevels(testSetConfiguration)
    End Sub

End Class
End Namespace
