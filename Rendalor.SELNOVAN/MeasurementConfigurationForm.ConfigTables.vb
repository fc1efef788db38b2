' Builds the measurement selection dialog. The constructor stores the configuration objects it is
' given, sets the window title and FFT resolution availability from the connection type, and
' builds the numeric table. It builds the graphic table only outside script mode, then selects
' numeric row 1. Numeric rows for stereo and PESQ measurements are disabled when the matching
' applicability flag is off, and carry a reason sentence built by the Get*Reason functions from
' the Bluetooth and test set settings. Both tables send row selection to ConfigSelected. The
' stored fields must be set before the tables are built, because the table and reason code reads
' them.
Option Strict On
Option Explicit On
Option Infer On

Imports System.Text
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase
Imports Rendalor.SELNOVAN.UIControls.Tables

Partial Public Class MeasurementConfigurationForm
    Inherits System.Windows.Forms.Form

    Private measType As MeasurementTypes = MeasurementTypes.Numerical
    Private numericSelected As NumericMeasurements = NumericMeasurements.LevelMeas
    Private graphicSelected As GraphicMeasurements = GraphicMeasurements.FreqResponse

    ''' <summary>
    ''' MeasurementConfigurationForm constructor
    ''' </summary>
    ''' <param name="measurementConfiguration">The measurement configuration object to work on.</param>
    ''' <param name="mode">Manual or script mode</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal measurementConfiguration As MeasurementConfiguration, _
                   ByVal mode As MeasurementMode, _
                   ByVal testSetConfiguration As TestSetConfiguration, _
                   ByVal applicableMeasurements As ApplicableMeasurements, _
                   ByVal BTEnabled As Boolean, _
                   ByVal bluetoothProfileConfiguration As BluetoothProfileConfiguration)

        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' These assignments must come before CreateNumericConfigTable, because it and the reason
        ' functions read every one of these fields.
        mMode = mode
        mMeasurementConfiguration = measurementConfiguration
        mTestSetConfiguration = testSetConfiguration
        mApplicableMeasurements = applicableMeasurements
        mBluetoothConnectionEnabled = BTEnabled
        mBluetoothProfileConfiguration = bluetoothProfileConfiguration
        ' The PESQ file names are read straight from the passed configuration, so a Nothing
        ' measurementConfiguration fails here, before any table is built.
        mPesqRefFileName = mMeasurementConfiguration.pesqMeasurementConfiguration.referenceFilename
        mPesqCalFileName = mMeasurementConfiguration.pesqMeasurementConfiguration.calibrationFilename

        ' The title has three outcomes: analogue when Bluetooth is off, A2DP, or the HSP/HFP/SCO
        ' text for any other profile value. The profile configuration is only read when Bluetooth
        ' is enabled.
        If Not mBluetoothConnectionEnabled Then
            Me.Text = "Measurements - Analogue"
        Else

            If mBluetoothProfileConfiguration.profileType = BluetoothProfileType.A2dp Then
                Me.Text = "Measurements A2DP"
            Else
                Me.Text = "Measurements - HSP/HFP/SCO/eSCO"
            End If

        End If

        ' Clearing first leaves each combo holding exactly these two entries.
        ' CreateNumericConfigTable later writes the stored enum values' ToString into these
        ' combos' Text, so those names are shown against the strings added here.
        ReferenceFrequencyUnitsComboBox.Items.Clear()
        ReferenceFrequencyUnitsComboBox.Items.Add("Hz")
        ReferenceFrequencyUnitsComboBox.Items.Add("kHz")

        FftResolutionComboBox.Items.Clear()
        FftResolutionComboBox.Items.Add("Normal")
        FftResolutionComboBox.Items.Add("High")

        ' FFT resolution stays editable for analogue and A2DP, and is greyed out for every other
        ' Bluetooth profile.
        If Not mBluetoothConnectionEnabled Then
            FftResolutionComboBox.Enabled = True
        Else

            If mBluetoothProfileConfiguration.profileType = BluetoothProfileType.A2dp Then
                FftResolutionComboBox.Enabled = True
            Else
                FftResolutionComboBox.Enabled = False
            End If

        End If


        ' The numeric table is always built. In script mode GraphicTable is never created here,
        ' and the not-supported label is shown instead.
        CreateNumericConfigTable()

        If mMode = MeasurementMode.Script Then
            GraphicalMeasNotSupportedLabel.Visible = True
        Else
            GraphicalMeasNotSupportedLabel.Visible = False
            CreateGraphicConfigTable()
        End If

        ' RowSelected is already wired to ConfigSelected inside CreateNumericConfigTable. The
        ' explicit call makes sure ConfigSelected runs for row 1, with NumericTable as the sender,
        ' when the form opens.
        NumericTable.SelectRow(1)
        ConfigSelected(NumericTable, 1)

    End Sub

    ''' <summary>
    ''' Exposes the object held in mMeasurementConfiguration, which is set from the constructor
    ''' argument.
    ''' </summary>
    Public ReadOnly Property MeasurementConfiguration() As MeasurementConfiguration
        Get
            Return mMeasurementConfiguration
        End Get
    End Property

    ''' <summary>
    ''' Loads the reference frequency, units and FFT resolution from the stored numeric settings,
    ''' then builds one row per NumericMeasurements value, adds the table to the numeric group box
    ''' and hooks its row selection.
    ''' </summary>
    Private Sub CreateNumericConfigTable()

        ReferenceFrequencyTextBox.Text = mMeasurementConfiguration.numericMeasurementConfiguration.referenceFrequency
        ReferenceFrequencyUnitsComboBox.Text = mMeasurementConfiguration.numericMeasurementConfiguration.referenceFrequencyUnits.ToString()

        FftResolutionComboBox.Text = mMeasurementConfiguration.numericMeasurementConfiguration.resolution.ToString()

        NumericTable = New ConfigSelectTable()
        NumericTable.ForeColor = Color.Black
        NumericTable.Title = "Numeric Measurements"

        ' These two locals are shared across loop passes. Each conditional case sets both before
        ' use, and the other cases pass literal True and String.Empty, so no value from an earlier
        ' pass leaks into a later row.
        Dim enable As Boolean = True
        Dim reason As String = String.Empty

        ' Enum.GetValues returns the members sorted by their numeric values, so row order follows
        ' the enum's values.
        For Each measurement As NumericMeasurements In [Enum].GetValues(GetType(NumericMeasurements))

            Select Case measurement

                ' Level, THD+N, THD and SINAD rows are always enabled, with an empty reason,
                ' whatever the connection type.
                Case NumericMeasurements.LevelMeas
                    ' Always show Level, need to support pressing a button to configure frequencies
                    NumericTable.ConfigRows.Add(New ConfigRow(mFrequencyResponseMeasurementFrequencyListButtonLabelText, _
                                                              "Multiple Frequency Level Test", _
                                                              mMeasurementConfiguration.levelMeasurementEnabled, _
                                                              True, _
                                                              MeasurementValidationSettingsId.LevelMeasurementSettings, _
                                                              String.Empty))

                Case NumericMeasurements.THDPlusN
                    ' Show THD+N for both Analogue and HFP Testplans
                    NumericTable.ConfigRows.Add(New ConfigRow(mFrequencyResponseMeasurementFrequencyListButtonLabelText, _
                                                              "THD+N", _
                                                              mMeasurementConfiguration.thdPlusNMeasurementEnabled, _
                                                              True, _
                                                              MeasurementValidationSettingsId.ThdnMeasurementSettings, _
                                                              String.Empty))

                Case NumericMeasurements.THD
                    ' Show THD for both Analogue and HFP Testplans
                    NumericTable.ConfigRows.Add(New ConfigRow(mFrequencyResponseMeasurementFrequencyListButtonLabelText, _
                                                              "THD", _
                                                              mMeasurementConfiguration.thdMeasurementEnabled, _
                                                              True, _
                                                              MeasurementValidationSettingsId.ThdMeasurementSettings, _
                                                              String.Empty))

                Case NumericMeasurements.SINAD
                    ' Show SINAD for both Analogue and HFP Testplans
                    NumericTable.ConfigRows.Add(New ConfigRow(mFrequencyResponseMeasurementFrequencyListButtonLabelText, _
                                                              "SINAD", _
                                                              mMeasurementConfiguration.sinadMeasurementEnabled, _
                                                              True, _
                                                              MeasurementValidationSettingsId.SinadMeasurementSettings, _
                                                              String.Empty))

                Case NumericMeasurements.StereoSeparation

                    ' For example, with stereoSeparationMeasurementApplicable False on an analogue
                    ' Mono1 setup, the row is disabled with "The Stereo Separation measurement
                    ' cannot be made when the Analog Type is set to Mono (One speaker)."
                    If mApplicableMeasurements.stereoSeparationMeasurementApplicable Then
                        enable = True
                        reason = String.Empty
                    Else
                        enable = False
                        reason = Me.GetStereoSeparationReason()
                    End If

                    NumericTable.ConfigRows.Add(New ConfigRow(mFrequencyResponseMeasurementFrequencyListButtonLabelText, _
                                                              "Stereo Separation", _
                                                              mMeasurementConfiguration.stereoSeparationMeasurementEnabled, _
                                                              enable, _
                                                              MeasurementValidationSettingsId.StereoSeparationMeasurementSettings, _
                                                              reason))

                Case NumericMeasurements.StereoPhase

                    ' Same pattern as stereo separation, but the reason depends on the test set
                    ' role and DUT target, through GetStereoPhaseReason.
                    If mApplicableMeasurements.stereoPhaseMeasurementApplicable Then
                        enable = True
                        reason = String.Empty
                    Else
                        enable = False
                        reason = Me.GetStereoPhaseReason()
                    End If

                    NumericTable.ConfigRows.Add(New ConfigRow(mFrequencyResponseMeasurementFrequencyListButtonLabelText, _
                                                              "Stereo Phase", _
                                                              mMeasurementConfiguration.stereoPhaseMeasurementEnabled, _
                                                              enable, _
                                                              MeasurementValidationSettingsId.StereoPhaseMeasurementSettings, _
                                                              reason))

                Case NumericMeasurements.PESQ

                    ' PESQ availability comes from the applicability flag. The reason text only
                    ' explains it and does not decide it.
                    If mApplicableMeasurements.pesqMeasurementApplicable Then
                        enable = True
                        reason = String.Empty
                    Else
                        enable = False
                        reason = Me.GetPesqReason()
                    End If

                    NumericTable.ConfigRows.Add(New ConfigRow(mFrequencyResponseMeasurementFrequencyListButtonLabelText, _
                                                              "PESQ", _
                                                              mMeasurementConfiguration.pesqMeasurementEnabled, _
                                                              enable, _
                                                              MeasurementValidationSettingsId.PesqMeasurementSettings, _
                                                              reason))

                Case Else

                    ' Any NumericMeasurements member without a case here throws, so adding an enum
                    ' member without a matching case makes the constructor fail.
                    Throw New Exception("Unknown measurement type when creating Numeric Measurement Table")

            End Select

        Next

        ' DrawTable runs only after all rows are added, and the handler is attached before the
        ' constructor's initial SelectRow call.
        NumericTable.DrawTable()
        AddHandler NumericTable.RowSelected, AddressOf ConfigSelected

        ' The table starts 20 px below the resolution label. Its bottom lands at group height +
        ' label height − 25. For example, with label Y 40, label height 15 and group height 300:
        ' top = 75, height = 215, bottom = 290, leaving 10 px inside the group.
        NumericTable.Location = New Point(10, MeasurementResolutionLabel.Location.Y + MeasurementResolutionLabel.Height + 20)
        NumericTable.Size = New Size(NumericMeasurementsSummaryGroupBox.Width - 20, NumericMeasurementsSummaryGroupBox.Height - MeasurementResolutionLabel.Location.Y - 45)
        NumericMeasurementsSummaryGroupBox.Controls.Add(NumericTable)

    End Sub

    ''' <summary>
    ''' Returns String.Empty when stereo is possible (A2DP, or analogue Stereo), otherwise a full
    ''' sentence. A profile or analogue type not listed in the cases returns the prefix alone. For
    ''' example, Bluetooth with Hfp yields "The Stereo Separation measurement cannot be made when
    ''' using the Hands-Free profile."
    ''' </summary>
    Private Function GetStereoSeparationReason() As String

        Dim reason = New StringBuilder("The Stereo Separation measurement cannot be made when ")

        If mBluetoothConnectionEnabled Then

            Select Case mBluetoothProfileConfiguration.profileType

                Case BluetoothProfileType.A2dp
                    Return String.Empty

                Case BluetoothProfileType.Hfp
                    reason.Append("using the Hands-Free profile.")

                Case BluetoothProfileType.Headset
                    reason.Append("using the Headset profile.")

                Case BluetoothProfileType.SCO
                    reason.Append("using SCO/eSCO Only.")

            End Select

        Else
            reason.Append("the Analog Type is set to ")

            Select Case mTestSetConfiguration.analogueAudioType

                Case AnalogueAudioType.Mono1

                    reason.Append("Mono (One speaker).")

                Case AnalogueAudioType.Mono2

                    reason.Append("Mono (Two speakers).")

                Case AnalogueAudioType.Stereo

                    Return String.Empty

            End Select

        End If

        Return reason.ToString()

    End Function

    ''' <summary>
    ''' Picks the sentence by profile. SCO reads testSetFunction, while Headset and Hfp read
    ''' hsHfTestSetRole, and the two map roles the opposite way round. For SCO, Analyzer gives the
    ''' role sentence and Generator checks the DUT target. For Headset and Hfp, Analyzer checks the
    ''' DUT target and Generator gives the role sentence. TwoSpeakers, A2DP and analogue Stereo
    ''' return String.Empty. For example, Hfp with Analyzer and OneSpeaker gives "...when the DUT
    ''' Test Item is set to One Speaker."
    ''' </summary>
    Private Function GetStereoPhaseReason() As String

        Dim reason = New StringBuilder("The Stereo Phase measurement cannot be made when ")

        If mBluetoothConnectionEnabled Then

            Select Case mBluetoothProfileConfiguration.profileType

                Case BluetoothProfileType.A2dp
                    Return String.Empty

                Case BluetoothProfileType.SCO

                    Select Case mBluetoothProfileConfiguration.testSetFunction

                        Case TestSetFunction.Analyzer

                            reason.Append("the MT8855A Role is set to Analyzer.")

                        Case TestSetFunction.Generator

                            reason.Append("the DUT Test Item is set to ")

                            Select Case mBluetoothProfileConfiguration.dutMeasurementTarget

                                Case DutMeasurementTarget.Microphone

                                    reason.Append("Microphone.")

                                Case DutMeasurementTarget.OneSpeaker

                                    reason.Append("One Speaker.")

                                Case DutMeasurementTarget.TwoSpeakers

                                    Return String.Empty

                            End Select

                    End Select

                Case BluetoothProfileType.Headset, BluetoothProfileType.Hfp

                    Select Case mBluetoothProfileConfiguration.hsHfTestSetRole

                        Case HsHfTestSetRole.Analyzer

                            reason.Append("the DUT Test Item is set to ")

                            Select Case mBluetoothProfileConfiguration.dutMeasurementTarget

                                Case DutMeasurementTarget.Microphone

                                    reason.Append("Microphone.")

                                Case DutMeasurementTarget.OneSpeaker

                                    reason.Append("One Speaker.")

                                Case DutMeasurementTarget.TwoSpeakers

                                    Return String.Empty

                            End Select

                        Case HsHfTestSetRole.Generator

                            reason.Append("the MT8855A Role is set to Device.")

                    End Select

            End Select

        Else
            ' The analogue branch is identical to the one in GetStereoSeparationReason, apart from
            ' the prefix text.
            reason.Append("the Analog Type is set to ")

            Select Case mTestSetConfiguration.analogueAudioType

                Case AnalogueAudioType.Mono1

                    reason.Append("Mono (One speaker).")

                Case AnalogueAudioType.Mono2

                    reason.Append("Mono (Two speakers).")

                Case AnalogueAudioType.Stereo

                    Return String.Empty

            End Select

        End If

        Return reason.ToString()

    End Function

    ''' <summary>
    ''' Checks run in a fixed order and the first matching condition alone is reported: analogue
    ''' mode, then A2DP, then Generator role, then the analogue output or input being Off. Every
    ''' non-A2DP profile goes through the hsHfTestSetRole check, including SCO. String.Empty means
    ''' none of these conditions was found.
    ''' </summary>
    Private Function GetPesqReason() As String

        Dim reason = New StringBuilder("The PESQ measurement cannot be made when ")

        If Not mBluetoothConnectionEnabled Then
            reason.Append("the System Mode is Analogue Audio Measurements.")
            Return reason.ToString()
        End If

        If mBluetoothProfileConfiguration.profileType = BluetoothProfileType.A2dp Then
            reason.Append("using the A2DP profile.")
            Return reason.ToString()
        End If

        If mBluetoothProfileConfiguration.hsHfTestSetRole = HsHfTestSetRole.Generator Then
            reason.Append("the MT8855A Role is set to Device.")
            Return reason.ToString()
        End If

        ' A Microphone target depends on the analogue output, and every other target depends on
        ' the analogue input. For example, Hfp with Analyzer, OneSpeaker and inputSource Off
        ' returns "The PESQ measurement cannot be made when the Analogue Input is Off."
        If mBluetoothProfileConfiguration.dutMeasurementTarget = DutMeasurementTarget.Microphone Then

            If mTestSetConfiguration.outputMode = TestSetOutputMode.Off Then
                reason.Append("the Analogue Output is Off.")
                Return reason.ToString()
            End If

        Else

            If mTestSetConfiguration.inputSource = TestSetInputSource.Off Then
                reason.Append("the Analogue Input is Off.")
                Return reason.ToString()
            End If

        End If

        Return String.Empty

    End Function

    ''' <summary>
    ''' Builds four fixed rows that are always enabled with no reason, in the listed order. The rows
    ''' take their on/off state from the stored configuration. The table shares ConfigSelected with
    ''' the numeric table, so the sender tells the two apart. It sits 10 px in from the group's
    ''' sides: x 10 and y 20, width = group width − 20, height = group height − 30. With a 200 px
    ''' high group, the table's bottom is at 190.
    ''' </summary>
    Private Sub CreateGraphicConfigTable()

        GraphicTable = New ConfigSelectTable()
        GraphicTable.ForeColor = Color.Black
        GraphicTable.Title = "Graphical Measurements"
        GraphicTable.ConfigRows.Add(New ConfigRow(mFrequencyResponseMeasurementFrequencyListButtonLabelText, _
                                                      "Frequency Response", _
                                                      mMeasurementConfiguration.frequencyResponseMeasurementEnabled, _
                                                      True, _
                                                      MeasurementValidationSettingsId.FrequencyResponseMeasurementSettings, _
                                                      String.Empty))
        GraphicTable.ConfigRows.Add(New ConfigRow(mFrequencyResponseMeasurementFrequencyListButtonLabelText, _
                                                      "THD+N vs Level", _
                                                      mMeasurementConfiguration.thdPlusNvsLevelMeasurementEnabled, _
                                                      True, _
                                                      MeasurementValidationSettingsId.ThdnVsLevelMeasurementSettings, _
                                                      String.Empty))
        GraphicTable.ConfigRows.Add(New ConfigRow(mFrequencyResponseMeasurementFrequencyListButtonLabelText, _
                                                      "THD+N vs Frequency", _
                                                      mMeasurementConfiguration.thdPlusNvsFrequencyMeasurementEnabled, _
                                                      True, _
                                                      MeasurementValidationSettingsId.ThdnVsFrequencyMeasurementSettings, _
                                                      String.Empty))

        GraphicTable.ConfigRows.Add(New ConfigRow(mFrequencyResponseMeasurementFrequencyListButtonLabelText, _
                                                      "FFT", _
                                                      mMeasurementConfiguration.fftMeasurementEnabled, _
                                                      True, _
                                                      MeasurementValidationSettingsId.FftSettings, _
                                                      String.Empty))

        GraphicTable.DrawTable()
        AddHandler GraphicTable.RowSelected, AddressOf ConfigSelected
        GraphicTable.Location = New Point(10, 20)
        GraphicTable.Size = New Size(GraphicalMeasurementsSummaryGroupBox.Width - 20, GraphicalMeasurementsSummaryGroupBox.Height - 30)
        GraphicalMeasurementsSummaryGroupBox.Controls.Add(GraphicTable)

    End Sub

End Class
