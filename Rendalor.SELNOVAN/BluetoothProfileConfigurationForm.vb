' Shows and edits a Bluetooth profile setup: the profile type, the test set's roles and function,
' the DUT measurement target, the SCO or eSCO connection and the SBC sampling frequency. The
' constructor stores the supplied configuration and state, WriteDialog copies the configuration
' into the controls, and ConfigureDialogOptions enables, disables, shows or hides control groups
' to match the current choices. Nearly every CheckedChanged handler runs ConfigureDialogOptions
' again. On OK, ReadDialog builds a fresh configuration from the controls and raises
' BluetoothProfileConfigurationUpdated, and the dialog closes only if no listener marked the
' arguments as failing validation. The advanced SCO settings are not read from any control: they
' live in mBluetoothProfileConfiguration, where the advanced SCO dialog and the SCO and eSCO click
' handlers change them.
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase

Public Class BluetoothProfileConfigurationForm
    ''' <summary>
    ''' The event arguments carry the configuration read from the dialog and a ValidationFailed
    ''' flag, which OKButton_Click checks after raising the event to decide whether to close.
    ''' </summary>
    Public Delegate Sub BluetoothProfileConfigurationUpdatedEventHandler(ByVal sender As Object, ByVal e As BluetoothProfileConfigurationUpdatedEventArgs)
#Region "Private Constants, Variables and Enumerations"
    ''' <summary>
    ''' ConfigureDialogOptions appends "Pass Through" or "Audio Measurements" to this prefix to form
    ''' the window title.
    ''' </summary>
    Private Const mTitlePrefix As String = "Bluetooth Profile - "
    ''' <summary>
    ''' Set only while the modal advanced SCO dialog is open, so that
    ''' UpdateBluetoothProfileConfiguration can forward new settings to it; it is Nothing the rest
    ''' of the time.
    ''' </summary>
    Private mAdvancedScoConfigurationForm As AdvancedSCOConfigurationForm
    ''' <summary>
    ''' WriteDialog copies this into ProfileGroupBox.Enabled, so a false value locks the profile
    ''' choice.
    ''' </summary>
    Private mAllowProfileSelection As Boolean
    ''' <summary>
    ''' Read only for A2DP when the test set is not the sink: the TX_AUDIO state disables the SBC
    ''' codec group.
    ''' </summary>
    Private mBluetoothConnectionState As BluetoothConnectionState
    ''' <summary>
    ''' Holds the configuration passed in or pushed in later. ReadDialog takes
    ''' advancedScoConfiguration from here, and the advanced dialog and the SCO/eSCO click handlers
    ''' rewrite its packet type.
    ''' </summary>
    Private mBluetoothProfileConfiguration As BluetoothProfileConfiguration
    ''' <summary>
    ''' When true, A2DP cannot be chosen, and the DUT target, role and test set function groups are
    ''' disabled for the other profiles.
    ''' </summary>
    Private mPassThroughEnabled As Boolean
#End Region


#Region "Private Methods"

    ''' <summary>
    ''' This handler does not test Checked, so it runs on both check and uncheck of A2DP.
    ''' </summary>
    Private Sub A2DPRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles A2DPRadioButton.CheckedChanged
        ConfigureDialogOptions()
    End Sub

    Private Sub AdvancedScoConfigurationButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AdvancedScoConfigurationButton.Click
        ' The advanced dialog is seeded with ReadDialog's snapshot, so it sees the current profile
        ' and the HSP packet-type adjustment.
        mAdvancedScoConfigurationForm = New AdvancedSCOConfigurationForm(ReadDialog())
        If mAdvancedScoConfigurationForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Only the advanced SCO part is taken back; every other field of the stored
            ' configuration stays as it was.
            mBluetoothProfileConfiguration.advancedScoConfiguration = mAdvancedScoConfigurationForm.BluetoothProfileConfiguration.advancedScoConfiguration

            'Now that the probile has been selected, set the SCO connection type to the type of the profile
            If mBluetoothProfileConfiguration.advancedScoConfiguration.packetType = ScoPacketType.HV1 OrElse _
                mBluetoothProfileConfiguration.advancedScoConfiguration.packetType = ScoPacketType.HV2 OrElse _
                mBluetoothProfileConfiguration.advancedScoConfiguration.packetType = ScoPacketType.HV3 Then

                ' HV1 to HV3 count as SCO and every other packet type as eSCO. Setting Checked in
                ' code raises no Click event, so ScoRadioButton_Click does not overwrite the
                ' packet type that was just chosen.
                ScoRadioButton.Checked = True
            Else
                EscoRadioButton.Checked = True
            End If
        End If
        ' The dialog is disposed whether or not OK was pressed. Clearing the field stops
        ' UpdateBluetoothProfileConfiguration from forwarding to a disposed form.
        mAdvancedScoConfigurationForm.Dispose()
        mAdvancedScoConfigurationForm = Nothing
    End Sub

    Private Sub AudioGatewayRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AudioGatewayRadioButton.CheckedChanged
        ConfigureDialogOptions()
    End Sub

    ''' <summary>
    ''' Has the delegate's signature and passes e unchanged to
    ''' OnBluetoothProfileConfigurationUpdated, so the event is raised again with this form as
    ''' sender.
    ''' </summary>
    Private Sub BluetoothProfileConfigurationUpdatedEventHandlingMethod _
            (ByVal sender As Object, ByVal e As BluetoothProfileConfigurationUpdatedEventArgs)
        OnBluetoothProfileConfigurationUpdated(e)
    End Sub

    ''' <summary>
    ''' The blocks run in order and later ones override earlier ones: reset the speaker buttons,
    ''' apply the pass-through title, lay out groups per profile, then set the SCO controls per
    ''' profile. For example, SCO/eSCO only with the analyser chosen ends with Microphone checked
    ''' and only Microphone enabled, even though the first lines enabled all three.
    ''' </summary>
    Private Sub ConfigureDialogOptions()

        ' These are enabled on every pass because only the SCO/eSCO-only block below disables any
        ' of them.
        MicrophoneRadioButton.Enabled = True
        OneSpeakerRadioButton.Enabled = True
        TwoSpeakersRadioButton.Enabled = True

        If mPassThroughEnabled Then
            A2DPRadioButton.Enabled = False
            Me.Text = mTitlePrefix & "Pass Through"
        Else
            A2DPRadioButton.Enabled = True
            Me.Text = mTitlePrefix & "Audio Measurements"
        End If

        ' In the A2DP branch the SCO connection group stays disabled, because only the HFP, HSP
        ' and SCO/eSCO-only blocks below enable it again.
        If A2DPRadioButton.Checked Then
            'DUT Settings
            DutMeasurementTargetGroupBox.Enabled = False
            'MT8855A Settings
            MT8855AFunctionGroupBox.Enabled = False
            A2DPMT8855ARoleGroupBox.Visible = True
            HXPMT8855ARoleGroupBox.Visible = False
            ScoEScoOnlyRoleGroupBox.Visible = False
            'Codec Settings
            If SinkRadioButton.Checked Then
                'DUT behaves as Sink
                SBCCodecGroupBox.Enabled = False
            Else
                'DUT behaves as Source
                If mBluetoothConnectionState = BluetoothConnectionState.TX_AUDIO Then
                    'Don't allow the user to change the sampling frequency
                    'because this will require a link break and reconnect
                    SBCCodecGroupBox.Enabled = False
                Else
                    'OK to allow the user to change the sampleing frequency
                    SBCCodecGroupBox.Enabled = True
                End If
            End If
            'SCO Connection
            ScoConnectionGroupBox.Enabled = False
        ElseIf ScoEscoOnlyRadioButton.Checked Then
            ' SCO/eSCO Only
            SBCCodecGroupBox.Enabled = False
            'MT8855A Settings
            MT8855AFunctionGroupBox.Enabled = False
            ' In SCO/eSCO-only mode the analyser/generator choice comes from
            ' ScoEScoOnlyRoleGroupBox, so the general function group is hidden. The DUT target and
            ' role can be edited only outside pass-through.
            DutMeasurementTargetGroupBox.Enabled = Not mPassThroughEnabled
            ScoEScoOnlyRoleGroupBox.Enabled = Not mPassThroughEnabled
            ScoEScoOnlyRoleGroupBox.Visible = True
            HXPMT8855ARoleGroupBox.Visible = False
            A2DPMT8855ARoleGroupBox.Visible = False
            DutMeasurementTargetGroupBox.Visible = True
            MT8855AFunctionGroupBox.Visible = False
            'SCO Connection
            'This must always be enabled so that the user can go chaange it
        Else
            'HFP or HSP
            SBCCodecGroupBox.Enabled = False
            'DUT Settings
            DutMeasurementTargetGroupBox.Enabled = Not mPassThroughEnabled
            'MT8855A Settings
            MT8855AFunctionGroupBox.Enabled = Not mPassThroughEnabled
            ' For HFP and HSP, Audio Gateway shows the DUT target and the ring option, and Device
            ' shows the test set function. If neither role is checked, the visibility from the
            ' previous pass remains.
            HXPMT8855ARoleGroupBox.Visible = True
            A2DPMT8855ARoleGroupBox.Visible = False
            ScoEScoOnlyRoleGroupBox.Visible = False
            If AudioGatewayRadioButton.Checked Then
                DutMeasurementTargetGroupBox.Visible = True
                MT8855AFunctionGroupBox.Visible = False
                UseRingCheckBox.Visible = True
            ElseIf DeviceRadioButton.Checked Then
                MT8855AFunctionGroupBox.Visible = True
                DutMeasurementTargetGroupBox.Visible = False
                UseRingCheckBox.Visible = False
            End If
            'SCO Connection
            'This must always be enabled so that the user can go change it
        End If

        ' With the default advanced settings the user picks SCO or eSCO directly. With custom
        ' settings the type follows the packet type chosen in the advanced dialog, so the radios
        ' are locked and the button is enabled.
        If HFPRadioButton.Checked Then

            ScoConnectionGroupBox.Enabled = True

            If UseDefaultAdvancedScoConfigurationCheckBox.Checked Then
                AdvancedScoConfigurationButton.Enabled = False
                ScoRadioButton.Enabled = True
                EscoRadioButton.Enabled = True
            Else
                AdvancedScoConfigurationButton.Enabled = True
                ScoRadioButton.Enabled = False
                EscoRadioButton.Enabled = False
            End If
        End If

        ' HSP is always SCO: SCO is forced and both radios are locked. This matches ReadDialog,
        ' which turns any non-HVx packet type into HV3 for HSP.
        If HSPRadioButton.Checked Then

            ScoConnectionGroupBox.Enabled = True

            'A special case to handle the difference of the initial default packet type (SCO=HV3, eSCO=EV4)
            ScoRadioButton.Checked = True
            ScoRadioButton.Enabled = False
            EscoRadioButton.Enabled = False

            If UseDefaultAdvancedScoConfigurationCheckBox.Checked Then
                AdvancedScoConfigurationButton.Enabled = False
            Else
                AdvancedScoConfigurationButton.Enabled = True
            End If

        End If

        ' Same rule for the SCO and eSCO radios as HFP, and in addition the choice of measurement
        ' target depends on the test set function.
        If ScoEscoOnlyRadioButton.Checked Then
            'A special case to handle the difference of the initial default packet type (SCO=HV3, eSCO=EV4)
            ScoConnectionGroupBox.Enabled = True
            If UseDefaultAdvancedScoConfigurationCheckBox.Checked Then
                AdvancedScoConfigurationButton.Enabled = False
                ScoRadioButton.Enabled = True
                EscoRadioButton.Enabled = True
            Else
                AdvancedScoConfigurationButton.Enabled = True
                ScoRadioButton.Enabled = False
                EscoRadioButton.Enabled = False
            End If

            ' The analyser allows only Microphone, and the generator excludes it. For example,
            ' switching from analyser to generator while Microphone is checked moves the check to
            ' OneSpeaker.
            If ScoEscoAnalyserRadioButton.Checked Then
                MicrophoneRadioButton.Checked = True
                MicrophoneRadioButton.Enabled = True
                OneSpeakerRadioButton.Enabled = False
                TwoSpeakersRadioButton.Enabled = False
            Else
                If MicrophoneRadioButton.Checked Then
                    OneSpeakerRadioButton.Checked = True
                End If
                MicrophoneRadioButton.Enabled = False
                OneSpeakerRadioButton.Enabled = True
                TwoSpeakersRadioButton.Enabled = True
            End If
        End If

    End Sub

    Private Sub DeviceRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeviceRadioButton.CheckedChanged
        ConfigureDialogOptions()
    End Sub

    ''' <summary>
    ''' Only the newly checked profile button triggers a refresh; its unchecked sibling's event is
    ''' ignored.
    ''' </summary>
    Private Sub HFPRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HFPRadioButton.CheckedChanged
        If HFPRadioButton.Checked Then
            ConfigureDialogOptions()
        End If
    End Sub

    Private Sub HSPRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HSPRadioButton.CheckedChanged
        If HSPRadioButton.Checked Then
            ConfigureDialogOptions()
        End If
    End Sub

    Private Sub ScoEscoOnlyRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScoEscoOnlyRadioButton.CheckedChanged
        If ScoEscoOnlyRadioButton.Checked Then
            ConfigureDialogOptions()
        End If
    End Sub

    ''' <summary>
    ''' Listeners validate and apply the new configuration through the event. If ValidationFailed is
    ''' set, DialogResult stays unset and the modal dialog remains open so the user can correct it.
    ''' </summary>
    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click

        ' A new object is built each time, and mBluetoothProfileConfiguration is not replaced by
        ' it.
        Dim profileConfiguration As BluetoothProfileConfiguration = ReadDialog()
        Dim updatedEventArgs As BluetoothProfileConfigurationUpdatedEventArgs
        updatedEventArgs = New BluetoothProfileConfigurationUpdatedEventArgs(profileConfiguration)

        ' The wait cursor covers the time the event handlers take to run.
        Me.TopLevelControl.Cursor = Cursors.WaitCursor
        OnBluetoothProfileConfigurationUpdated(updatedEventArgs)
        If Not updatedEventArgs.ValidationFailed Then  'Everything checks out, OK to exit the dialog
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
        Me.TopLevelControl.Cursor = Cursors.Default

    End Sub

    '"""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""
    'Declaration of the profile configuration updated event.
    '"""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""
    Public Event BluetoothProfileConfigurationUpdated _
        As BluetoothProfileConfigurationUpdatedEventHandler
    '""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""""
    Protected Sub OnBluetoothProfileConfigurationUpdated _
        (ByVal e As BluetoothProfileConfigurationUpdatedEventArgs)
        ' If no handler is attached, RaiseEvent does nothing.
        RaiseEvent BluetoothProfileConfigurationUpdated(Me, e)
    End Sub

    ''' <summary>
    ''' Any field whose radio group has nothing checked keeps the value that New
    ''' BluetoothProfileConfiguration gives it. The test set function comes from the SCO/eSCO-only
    ''' buttons for that profile and from the general buttons for all others.
    ''' </summary>
    Private Function ReadDialog() As BluetoothProfileConfiguration
        Dim profileConfiguration As New BluetoothProfileConfiguration

        If A2DPRadioButton.Checked Then
            profileConfiguration.profileType = BluetoothProfileType.A2DP
        ElseIf HSPRadioButton.Checked Then
            profileConfiguration.profileType = BluetoothProfileType.HSP
        ElseIf HFPRadioButton.Checked Then
            profileConfiguration.profileType = BluetoothProfileType.HFP
        ElseIf ScoEscoOnlyRadioButton.Checked Then
            profileConfiguration.profileType = BluetoothProfileType.ScoEfscoOnly
        End If

        If SinkRadioButton.Checked Then
            profileConfiguration.a2dpTestSetRole = A2dpTestSetRole.Sink
        ElseIf SourceRadioButton.Checked Then
            profileConfiguration.a2dpTestSetRole = A2dpTestSetRole.Source
        End If

        If DeviceRadioButton.Checked Then
            profileConfiguration.hsHfTestSetRole = HsHfTestSetRole.Device
        ElseIf AudioGatewayRadioButton.Checked Then
            profileConfiguration.hsHfTestSetRole = HsHfTestSetRole.AudioGateway
        End If

        profileConfiguration.ringRequired = UseRingCheckBox.Checked

        If MicrophoneRadioButton.Checked Then
            profileConfiguration.dutMeasurementTarget = DutMeasurementTarget.Microphone
        ElseIf OneSpeakerRadioButton.Checked Then
            profileConfiguration.dutMeasurementTarget = DutMeasurementTarget.OneSpeaker
        ElseIf TwoSpeakersRadioButton.Checked Then
            profileConfiguration.dutMeasurementTarget = DutMeasurementTarget.TwoSpeakers
        End If

        If ScoEscoOnlyRadioButton.Checked Then
            If ScoEscoAnalyserRadioButton.Checked Then
                profileConfiguration.testSetFunction = TestSetFunction.Analyser
            ElseIf ScoEscoGeneratorRadioButton.Checked Then
                profileConfiguration.testSetFunction = TestSetFunction.Generator
            End If
        Else
            If AnalyserRadioButton.Checked Then
                profileConfiguration.testSetFunction = TestSetFunction.Analyser
            ElseIf GeneratorRadioButton.Checked Then
                profileConfiguration.testSetFunction = TestSetFunction.Generator
            End If
        End If

        If ScoRadioButton.Checked Then
            profileConfiguration.scoConnectionType = ScoConnectionType.Sco
        ElseIf EscoRadioButton.Checked Then
            profileConfiguration.scoConnectionType = ScoConnectionType.Esco
        End If

        ' The checkbox means "use defaults", so its value is inverted here.
        profileConfiguration.useAdvancedScoConfiguration = Not UseDefaultAdvancedScoConfigurationCheckBox.Checked
        profileConfiguration.advancedScoConfiguration = mBluetoothProfileConfiguration.advancedScoConfiguration
        'A special case to set the default settings for HSP
        If profileConfiguration.profileType = BluetoothProfileType.HSP Then
            ' HV1 to HV3 match the empty case and are kept. For HSP, any other packet type becomes
            ' HV3; for example, a stored EV3_2EV3 is read back as HV3.
            Select Case profileConfiguration.advancedScoConfiguration.packetType
                Case ScoPacketType.HV1, ScoPacketType.HV2, ScoPacketType.HV3
                Case Else
                    'HSP is the only profile where HVx packet types are used, so if using HSP and the packet type is not one of these
                    'then set it to the default value and display the correct value in the dialog. (it will be overwritten later
                    'with the default values)
                    profileConfiguration.advancedScoConfiguration.packetType = ScoPacketType.HV3
            End Select
        End If

        If Sampling441KRadioButton.Checked Then
            profileConfiguration.sbcCodecSamplingFrequency = SbcCodecSamplingFrequency.FrequencyOf44_1kHz
        ElseIf Sampling48KRadioButton.Checked Then
            profileConfiguration.sbcCodecSamplingFrequency = SbcCodecSamplingFrequency.FrequencyOf48kHZ
        End If

        Return profileConfiguration
    End Function

    Private Sub SinkRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SinkRadioButton.CheckedChanged
        ConfigureDialogOptions()
    End Sub

    Private Sub SourceRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SourceRadioButton.CheckedChanged
        ConfigureDialogOptions()
    End Sub

    Private Sub UseDefaultAdvancedScoConfigurationCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UseDefaultAdvancedScoConfigurationCheckBox.CheckedChanged
        ConfigureDialogOptions()
    End Sub

    ''' <summary>
    ''' Setting Checked raises the CheckedChanged handlers, so ConfigureDialogOptions may run
    ''' several times during this method. A value matching no case leaves its controls unchanged.
    ''' </summary>
    Private Sub WriteDialog(ByVal profileConfiguration As BluetoothProfileConfiguration)
        ProfileGroupBox.Enabled = mAllowProfileSelection
        Select Case profileConfiguration.profileType
            Case BluetoothProfileType.A2DP
                A2DPRadioButton.Checked = True
            Case BluetoothProfileType.HFP
                HFPRadioButton.Checked = True
            Case BluetoothProfileType.HSP
                HSPRadioButton.Checked = True
            Case BluetoothProfileType.ScoEfscoOnly
                ScoEscoOnlyRadioButton.Checked = True
        End Select

        Select Case profileConfiguration.a2dpTestSetRole
            Case A2dpTestSetRole.Sink
                SinkRadioButton.Checked = True
            Case A2dpTestSetRole.Source
                SourceRadioButton.Checked = True
        End Select

        Select Case profileConfiguration.hsHfTestSetRole
            Case HsHfTestSetRole.Device
                DeviceRadioButton.Checked = True
            Case HsHfTestSetRole.AudioGateway
                AudioGatewayRadioButton.Checked = True
        End Select

        UseRingCheckBox.Checked = profileConfiguration.ringRequired

        Select Case profileConfiguration.dutMeasurementTarget
            Case DutMeasurementTarget.Microphone
                MicrophoneRadioButton.Checked = True
            Case DutMeasurementTarget.OneSpeaker
                OneSpeakerRadioButton.Checked = True
            Case DutMeasurementTarget.TwoSpeakers
                TwoSpeakersRadioButton.Checked = True
        End Select

        ' Both copies of the analyser/generator choice are set, keeping the general group and the
        ' SCO/eSCO-only group in step.
        Select Case profileConfiguration.testSetFunction
            Case TestSetFunction.Analyser
                AnalyserRadioButton.Checked = True
                ScoEscoAnalyserRadioButton.Checked = True
            Case TestSetFunction.Generator
                GeneratorRadioButton.Checked = True
                ScoEscoGeneratorRadioButton.Checked = True
        End Select

        ' With custom advanced settings, the radio follows the packet type (HV1 to HV3 means SCO),
        ' the same rule used after the advanced dialog closes. Otherwise the stored connection
        ' type is used.
        If Not profileConfiguration.useAdvancedScoConfiguration Then
            Select Case profileConfiguration.scoConnectionType
                Case ScoConnectionType.Sco
                    ScoRadioButton.Checked = True
                Case ScoConnectionType.Esco
                    EscoRadioButton.Checked = True
            End Select
        Else
            Select Case profileConfiguration.advancedScoConfiguration.packetType
                Case ScoPacketType.HV1, _
                     ScoPacketType.HV2, _
                     ScoPacketType.HV3
                    ScoRadioButton.Checked = True
                Case Else
                    EscoRadioButton.Checked = True
            End Select
        End If
        ' This is set after the radios because its CheckedChanged handler runs
        ' ConfigureDialogOptions, which locks or unlocks those radios.
        UseDefaultAdvancedScoConfigurationCheckBox.Checked = Not profileConfiguration.useAdvancedScoConfiguration

        Select Case profileConfiguration.sbcCodecSamplingFrequency
            Case SbcCodecSamplingFrequency.FrequencyOf44_1kHz
                Sampling441KRadioButton.Checked = True
            Case SbcCodecSamplingFrequency.FrequencyOf48kHZ
                Sampling48KRadioButton.Checked = True
        End Select
    End Sub


    ''' <summary>
    ''' Click fires on user action, not when code sets Checked. Choosing eSCO while the stored
    ''' packet type is HVx switches it to EV3_2EV3, and an eSCO packet type that is already set is
    ''' kept.
    ''' </summary>
    Private Sub EscoRadioButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EscoRadioButton.Click
        'Now that the probile has been selected, set the SCO connection type to the type of the profile
        If mBluetoothProfileConfiguration.advancedScoConfiguration.packetType = ScoPacketType.HV1 _
            OrElse mBluetoothProfileConfiguration.advancedScoConfiguration.packetType = ScoPacketType.HV2 _
            OrElse mBluetoothProfileConfiguration.advancedScoConfiguration.packetType = ScoPacketType.HV3 Then

            mBluetoothProfileConfiguration.advancedScoConfiguration.packetType = ScoPacketType.EV3_2EV3
        End If

    End Sub

    ''' <summary>
    ''' This is the mirror of the eSCO handler: any packet type that is not HVx becomes HV3 when the
    ''' user picks SCO, and an existing HV1 or HV2 is kept.
    ''' </summary>
    Private Sub ScoRadioButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScoRadioButton.Click
        'Now that the probile has been selected, set the SCO connection type to the type of the profile
        If mBluetoothProfileConfiguration.advancedScoConfiguration.packetType <> ScoPacketType.HV1 _
            AndAlso mBluetoothProfileConfiguration.advancedScoConfiguration.packetType <> ScoPacketType.HV2 _
            AndAlso mBluetoothProfileConfiguration.advancedScoConfiguration.packetType <> ScoPacketType.HV3 Then

            mBluetoothProfileConfiguration.advancedScoConfiguration.packetType = ScoPacketType.HV3
        End If

    End Sub

    ''' <summary>
    ''' The mirrored handler assigns the same value back. Assigning an unchanged Checked raises no
    ''' event, so the round trip stops after one step.
    ''' </summary>
    Private Sub AnalyserRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AnalyserRadioButton.CheckedChanged
        ScoEscoAnalyserRadioButton.Checked = AnalyserRadioButton.Checked
        ConfigureDialogOptions()
    End Sub

    Private Sub GeneratorRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GeneratorRadioButton.CheckedChanged
        ScoEscoGeneratorRadioButton.Checked = GeneratorRadioButton.Checked
        ConfigureDialogOptions()
    End Sub

    Private Sub ScoEscoAnalyserRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScoEscoAnalyserRadioButton.CheckedChanged
        AnalyserRadioButton.Checked = ScoEscoAnalyserRadioButton.Checked
        ConfigureDialogOptions()
    End Sub

    Private Sub ScoEscoGeneratorRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScoEscoGeneratorRadioButton.CheckedChanged
        GeneratorRadioButton.Checked = ScoEscoGeneratorRadioButton.Checked
        ConfigureDialogOptions()
    End Sub

#End Region

#Region "Public Properties and Methods"

    ''' <summary>
    ''' Returns the stored configuration. Its advanced SCO settings reflect the advanced dialog and
    ''' the click handlers, while the other selections reach callers only through the event
    ''' arguments.
    ''' </summary>
    Public ReadOnly Property BluetoothProfileConfiguration() As BluetoothProfileConfiguration
        Get
            Return mBluetoothProfileConfiguration
        End Get
    End Property

    ''' <summary>
    ''' The fields must be set before WriteDialog, because the CheckedChanged handlers it triggers
    ''' call ConfigureDialogOptions, which reads mPassThroughEnabled and mBluetoothConnectionState.
    ''' </summary>
    Public Sub New(ByVal allowProfileSelection As Boolean, _
                   ByVal bluetoothProfileConfiguration As BluetoothProfileConfiguration, _
                    ByVal passThroughEnabled As Boolean, _
                    ByVal bluetoothConnectionState As BluetoothConnectionState)
        InitializeComponent()

        mAllowProfileSelection = allowProfileSelection
        mBluetoothConnectionState = bluetoothConnectionState
        mBluetoothProfileConfiguration = bluetoothProfileConfiguration
        mPassThroughEnabled = passThroughEnabled

        WriteDialog(mBluetoothProfileConfiguration)
        ' This final call applies the layout even when WriteDialog changed no check and so raised
        ' no events.
        ConfigureDialogOptions()
    End Sub

    ''' <summary>
    ''' Lets the owner reload the open form with a new configuration, repeating the constructor's
    ''' write-then-configure order.
    ''' </summary>
    Public Sub UpdateBluetoothProfileConfiguration _
        (ByVal bluetoothProfileConfiguration As BluetoothProfileConfiguration)
        mBluetoothProfileConfiguration = bluetoothProfileConfiguration
        WriteDialog(mBluetoothProfileConfiguration)
        ConfigureDialogOptions()
        ' Forwards the new configuration only while the advanced dialog is open, so both dialogs
        ' stay consistent.
        If Not IsNothing(mAdvancedScoConfigurationForm) Then
            mAdvancedScoConfigurationForm.UpdateBluetoothProfileConfiguration(mBluetoothProfileConfiguration)
        End If
    End Sub

#End Region

End Class
