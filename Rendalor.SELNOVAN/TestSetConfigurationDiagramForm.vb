' Shows a diagram of how the test set is wired for the current Bluetooth audio setup. The diagram
' is chosen from the profile, test set and Bluetooth configuration objects given to the form. The
' constructor stores those objects and seeds the mono/stereo combo box from the saved
' DisplayStereoHeadsetImage setting. It then asks SelectImage for an ImageReference, which walks
' nested Select Case blocks over profile type, role, test function, RF power level, measurement
' target, input source and output mode. DisplayImage turns that reference into a resource name and
' loads the bitmap into the picture box. When the user changes the headset type, the handler saves
' the setting and reruns the same two steps from the stored objects, while mInitialising keeps it
' from acting during construction.
Imports System.Resources
Imports System.Reflection

Imports Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase

Public Class TestSetConfigurationDiagramForm

    ' Define enumerated object to select image
    Private Enum ImageReference
        ''' <summary>
        ''' Each value is also an index into the resource-name table in DisplayImage. Value n maps
        ''' to the resource Config_n, so 5 loads Config_05 and 13 loads Config_13. Renumbering or
        ''' inserting a value without changing that table would load the wrong diagram.
        ''' </summary>
        HfHsAudioGatewayOneSpeakerRfAirLeftMic_01 = 1
        HfHsAudioGatewayOneSpeakerRfCableLeftMic_02 = 2
        HfHsAudioGatewayOneSpeakerRfAirLeftLineIn_03 = 3
        HfHsAudioGatewayOneSpeakerRfCableLeftLineIn_04 = 4
        HfHsAudioGatewayMicrophoneRfAirLeftSpeakerMono_05 = 5
        HfHsAudioGatewayMicrophoneRfCableLeftSpeakerMono_06 = 6
        HfHsAudioGatewayMicrophoneRfAirLeftLineOutMono_07 = 7
        HfHsAudioGatewayMicrophoneRfCableLeftLineOutMono_08 = 8


        ''' <summary>
        ''' Values 9 to 16 are the two-speaker and stereo counterparts of 1 to 8. For a measured
        ''' microphone, SelectImage returns 13 to 16 instead of 5 to 8 when
        ''' DisplayStereoHeadsetImage is True.
        ''' </summary>
        HfHsAudioGatewayTwoSpeakerRfAirLeftRightMic_09 = 9
        HfHsAudioGatewayTwoSpeakerRfCableLeftRightMic_10 = 10
        HfHsAudioGatewayTwoSpeakerRfAirLeftRightLineIn_11 = 11
        HfHsAudioGatewayTwoSpeakerRfCableLeftRightLineIn_12 = 12
        HfHsAudioGatewayMicrophoneRfAirLeftSpeakerStereo_13 = 13
        HfHsAudioGatewayMicrophoneRfCableLeftSpeakerStereo_14 = 14
        HfHsAudioGatewayMicrophoneRfAirLeftLineOutStereo_15 = 15
        HfHsAudioGatewayMicrophoneRfCableLeftLineOutStereo_16 = 16

        ''' <summary>
        ''' Device-side generator diagrams for line in. The air/cable pair is chosen by power level
        ''' in the DeviceAndControl generator branch.
        ''' </summary>
        HfHsDeviceGeneratorNoAnalogueConnectionRfAirLeftRightLineIn_17 = 17
        HfHsDeviceGeneratorNoAnalogueConnectionRfCableLeftRightLineIn_18 = 18

        ''' <summary>
        ''' Returned by the DeviceAndControl analyser branch when the output mode is neither
        ''' SpeakerLeft nor LineOutLeftRight.
        ''' </summary>
        HfHsDeviceAnalyserNoAnalogueConnectionRfAirNoAnalogueConnection_19 = 19
        HfHsDeviceAnalyserNoAnalogueConnectionRfCableNoAnalogueConnection_20 = 20

        ''' <summary>
        ''' A2dp diagrams: 21 to 24 and 29 to 30 come from the source branch, and 25 to 28 from the
        ''' sink branch.
        ''' </summary>
        A2dpSourceTwoSpeakerRfAirLeftRightMic_21 = 21
        A2dpSourceTwoSpeakerRfCableLeftRightMic_22 = 22
        A2dpSourceTwoSpeakerRfAirLeftRightLineIn_23 = 23
        A2dpSourceTwoSpeakerRfCableLeftRightLineIn_24 = 24
        A2dpSinkNoAnalogueConnectionRfAirNoAnalogueConnection_25 = 25
        A2dpSinkNoAnalogueConnectionRfCableNoAnalogueConnection_26 = 26
        A2dpSinkNoAnalogueConnectionRfAirLeftRightLineOut_27 = 27
        A2dpSinkNoAnalogueConnectionRfCableLeftRightLineOut_28 = 28

        A2dpSourceTwoSpeakersRfAirNoAnalogueConnection_29 = 29
        A2dpSourceTwoSpeakersRfCableNoAnalogueConnection_30 = 30

        ''' <summary>
        ''' No-analogue-connection diagrams for the audio gateway, used when the input source or
        ''' output mode matches none of the explicit cases.
        ''' </summary>
        HfHsAudioGatewayTwoSpeakersRfAirNoAnalogueConnection_31 = 31
        HfHsAudioGatewayTwoSpeakersRfCableNoAnalogueConnection_32 = 32
        HfHsAudioGatewayOneSpeakerRfAirNoAnalogueConnection_33 = 33
        HfHsAudioGatewayOneSpeakerRfCableNoAnalogueConnection_34 = 34
        ''' <summary>
        ''' Values 35 to 38 form mono/stereo pairs picked by the same headset setting as 5 to 8 and
        ''' 13 to 16, for a measured microphone with an unmatched output mode.
        ''' </summary>
        HfHsAudioGatewayMicrophoneRfAirNoAnalogueConnectionMono_35 = 35
        HfHsAudioGatewayMicrophoneRfCableNoAnalogueConnectionMono_36 = 36
        HfHsAudioGatewayMicrophoneRfAirNoAnalogueConnectionStereo_37 = 37
        HfHsAudioGatewayMicrophoneRfCableNoAnalogueConnectionStereo_38 = 38

        HfHsDeviceGeneratorNoAnalogueConnectionRfAirNoAnalogueConnection_39 = 39
        HfHsDeviceGeneratorNoAnalogueConnectionRfCableNoAnalogueConnection_40 = 40

        ''' <summary>
        ''' The mic input cases of the device generator branch, placed here after 39 and 40 rather
        ''' than next to 17 and 18.
        ''' </summary>
        HfHsDeviceGeneratorNoAnalogueConnectionRfAirLeftMic_41 = 41
        HfHsDeviceGeneratorNoAnalogueConnectionRfCableLeftMic_42 = 42

        ''' <summary>
        ''' The speaker and line-out cases of the device analyser branch. Unmatched modes there
        ''' return 19 or 20.
        ''' </summary>
        HfHsAnalyserNoAnalogueConnectionRfAirLeftSpeaker_43 = 43
        HfHsAnalyserNoAnalogueConnectionRfCableLeftSpeaker_44 = 44

        HfHsAnalyserNoAnalogueConnectionRfAirLeftLineOut_45 = 45
        HfHsAnalyserNoAnalogueConnectionRfCableLeftLineOut_46 = 46
        ''' <summary>
        ''' No branch in SelectImage returns 47, and DisplayImage holds a blank entry at that index.
        ''' The value only keeps the numbering of 48 onwards aligned with the resource names.
        ''' </summary>
        ImageIsNotUsed_47 = 47
        ''' <summary>
        ''' Values 48 to 59 come only from the ScoEsco branch, which picks generator or analyser by
        ''' test function.
        ''' </summary>
        ScoEscoDeviceGeneratorNaRfAirLeftMic_48 = 48
        ScoEscoDeviceGeneratorNaRfAirLeftLineIn_49 = 49
        ScoEscoDeviceGeneratorNaRfAirNoAnalogueConnection_50 = 50
        ScoEscoDeviceGeneratorNaRfCableLeftMic_51 = 51
        ScoEscoDeviceGeneratorNaRfCableLeftLineIn_52 = 52
        ScoEscoDeviceGeneratorNaRfCableNoAnalogueConnection_53 = 53

        ScoEscoDeviceAnalyserNaRfAirLeftSpeaker_54 = 54
        ScoEscoDeviceAnalyserNaRfAirLeftLineIn_55 = 55
        ScoEscoDeviceAnalyserNaRfAirNoAnalogueConnection_56 = 56
        ScoEscoDeviceAnalyserNaRfCableLeftSpeaker_57 = 57
        ScoEscoDeviceAnalyserNaRfCableLeftLineIn_58 = 58
        ScoEscoDeviceAnalyserNaRfCableNoAnalogueConnection_59 = 59

        ''' <summary>
        ''' Values 60 to 65 come only from the pass-through branch of SelectImage. That branch looks
        ''' at nothing beyond profile type, hsHfRole and power level.
        ''' </summary>
        PassThroughHfHsDeviceRfAir_60 = 60
        PassThroughHfHsDeviceRfCable_61 = 61
        PassThroughHfHsAudioGatewayRfAir_62 = 62
        PassThroughHfHsAudioGatewayRfCable_63 = 63
        PassThroughScoEscoNaRfAir_64 = 64
        PassThroughScoEscoNaRfCable_65 = 65

        ''' <summary>
        ''' DisplayImage's table has 66 entries, indexed 0 to 65, so 66 fails its bounds test and
        ''' the picture box image is not changed. SelectImage returns this value for a disabled
        ''' connection and for every combination it does not match.
        ''' </summary>
        NoImageAvailable = 66
    End Enum

    ''' <summary>
    ''' True until the end of the constructor, so the TextChanged handler ignores the text the
    ''' constructor writes into the combo box.
    ''' </summary>
    Private mInitialising As Boolean = True
    ' the following object are needed, these are not available within the Suite Context
    Private mBluetoothProfileConfiguration As Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase.BluetoothProfileConfiguration
    ''' <summary>
    ''' Supplies outputMode and inputSource to SelectImage. Kept so the combo box handler can repeat
    ''' the selection later.
    ''' </summary>
    Private mTestSetConfiguration As Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase.TestSetConfiguration
    ''' <summary>
    ''' Supplies the connection-enabled flag, the pass-through flag and the RF power level, which
    ''' SelectImage checks before any profile detail.
    ''' </summary>
    Private mBluetoothConfiguration As Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase.BluetoothConfiguration

    ''' <summary>
    ''' showImage only governs the first drawing. A later headset change in the combo box redraws
    ''' the diagram whatever this flag was.
    ''' </summary>
    Public Sub New(ByVal showImage As Boolean, ByVal bluetoothProfileConfiguration As BluetoothProfileConfiguration, ByVal testSetConfiguration As TestSetConfiguration, ByVal bluetoothConfiguration As BluetoothConfiguration)

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        mBluetoothProfileConfiguration = bluetoothProfileConfiguration
        ' All three objects are held by reference for the lifetime of the form and are reread when
        ' the headset type changes.
        mTestSetConfiguration = testSetConfiguration
        mBluetoothConfiguration = bluetoothConfiguration

        ' Set the initial value of the settings 
        If My.Settings.DisplayStereoHeadsetImage = True Then
            ' Assigning Text raises TextChanged, but mInitialising is still True here, so the
            ' handler returns without saving or redrawing.
            HeadsetTypeComboBox.Text = "Display Stereo Headset"
        Else
            ' The handler maps any text containing "Mono" back to False and anything else to True,
            ' so these two strings round-trip with the setting.
            HeadsetTypeComboBox.Text = "Display Mono Headset"
        End If


        ' Determine which configuration drawing is used for selection
        Dim ImageRef As ImageReference = SelectImage(bluetoothProfileConfiguration, testSetConfiguration, bluetoothConfiguration)

        ' only display the mono /stereo selection option when relevant
        If ImageRef = ImageReference.HfHsAudioGatewayMicrophoneRfAirLeftSpeakerMono_05 Or _
                ImageRef = ImageReference.HfHsAudioGatewayMicrophoneRfCableLeftSpeakerMono_06 Or _
                ImageRef = ImageReference.HfHsAudioGatewayMicrophoneRfAirLeftLineOutMono_07 Or _
                ImageRef = ImageReference.HfHsAudioGatewayMicrophoneRfCableLeftLineOutMono_08 Or _
                ImageRef = ImageReference.HfHsAudioGatewayMicrophoneRfAirLeftSpeakerStereo_13 Or _
                ImageRef = ImageReference.HfHsAudioGatewayMicrophoneRfCableLeftSpeakerStereo_14 Or _
                ImageRef = ImageReference.HfHsAudioGatewayMicrophoneRfAirLeftLineOutStereo_15 Or _
                ImageRef = ImageReference.HfHsAudioGatewayMicrophoneRfCableLeftLineOutStereo_16 Or _
                ImageRef = ImageReference.HfHsAudioGatewayMicrophoneRfAirNoAnalogueConnectionMono_35 Or _
                ImageRef = ImageReference.HfHsAudioGatewayMicrophoneRfAirNoAnalogueConnectionStereo_37 Or _
                ImageRef = ImageReference.HfHsAudioGatewayMicrophoneRfCableNoAnalogueConnectionMono_36 Or _
                ImageRef = ImageReference.HfHsAudioGatewayMicrophoneRfCableNoAnalogueConnectionStereo_38 Then

            ' The twelve references tested above are exactly the ones SelectImage picks using
            ' DisplayStereoHeadsetImage. The box is offered only when changing it can change the
            ' diagram. A change swaps a mono reference for its stereo twin, so visibility does not
            ' need recomputing in the handler.
            HeadsetTypeComboBox.Visible = True
            HeadsetTypeComboBox.Enabled = True
        Else
            ' Hidden for every other reference, including NoImageAvailable.
            HeadsetTypeComboBox.Visible = False
        End If

        ' When False, the combo box is still set up above, but no bitmap is loaded until the user
        ' changes the headset type.
        If showImage Then
            ' populate and display the image
            Me.DisplayImage(ImageRef)
        End If

        ' Cleared last, after all programmatic writes to the combo box, so only later text changes
        ' reach the handler's save-and-redraw path.
        mInitialising = False
    End Sub

    ''' <summary>
    '''  Determine which image will be used for the display 
    ''' </summary>
    Private Function SelectImage(ByVal bluetoothProfileConfiguration As BluetoothProfileConfiguration, ByVal testSetConfiguration As TestSetConfiguration, ByVal bluetoothConfiguration As BluetoothConfiguration) As ImageReference
        ' Get the parameters that are used to select the correct configuration image
        Dim profileType As BluetoothProfileType = bluetoothProfileConfiguration.profileType
        ' Every selector is read up front. Each branch below uses only the fields that matter to
        ' it; for example, a2dpRole is consulted only for A2dp, and hsHfRole only for HandsFree
        ' and HeadSet.
        Dim a2dpRole As A2dpTestSetRole = bluetoothProfileConfiguration.a2dpTestSetRole
        Dim hsHfRole As HsHfTestSetRole = bluetoothProfileConfiguration.hsHfTestSetRole
        Dim testFunction As TestSetFunction = bluetoothProfileConfiguration.testSetFunction
        Dim measurementTarget As DutMeasurementTarget = bluetoothProfileConfiguration.dutMeasurementTarget
        Dim outputMode As TestSetOutputMode = testSetConfiguration.outputMode
        Dim inputSource As TestSetInputSource = testSetConfiguration.inputSource
        ' Only RFAIR and RFCable are matched below. Any other power level leaves the result at
        ' NoImageAvailable.
        Dim powerLevel As BluetoothPowerLevel = bluetoothConfiguration.bluetoothPowerLevel

        ' set the reference to no image is available
        Dim imageIndex As ImageReference = ImageReference.NoImageAvailable

        ' return no image when no bluetooth connection is active
        If bluetoothConfiguration.bluetoothConnectionEnabled = False Then
            ' A disabled connection takes priority over every other setting, including
            ' pass-through.
            Return ImageReference.NoImageAvailable
        End If

        ' determine imageIndex based for pass through 
        If bluetoothConfiguration.bluetoothConnectionEnabled = True And bluetoothConfiguration.passThroughEnabled = True Then
            ' In pass-through mode, function, measurement target, input source and output mode are
            ' ignored. A2dp has no pass-through diagram and falls into Case Else.
            Select Case profileType
                Case BluetoothProfileType.HandsFree, BluetoothProfileType.HeadSet
                    Select Case hsHfRole
                        ' Audio gateway pass-through: RFAIR gives 62 and RFCable gives 63.
                        Case HsHfTestSetRole.AudioGateway
                            Select Case powerLevel
                                Case BluetoothPowerLevel.RFAIR
                                    imageIndex = ImageReference.PassThroughHfHsAudioGatewayRfAir_62
                                Case BluetoothPowerLevel.RFCable
                                    imageIndex = ImageReference.PassThroughHfHsAudioGatewayRfCable_63
                            End Select

                        ' Device pass-through gives 60 or 61. Any other hsHfRole leaves
                        ' NoImageAvailable.
                        Case HsHfTestSetRole.DeviceAndControl
                            Select Case powerLevel
                                Case BluetoothPowerLevel.RFAIR
                                    imageIndex = ImageReference.PassThroughHfHsDeviceRfAir_60
                                Case BluetoothPowerLevel.RFCable
                                    imageIndex = ImageReference.PassThroughHfHsDeviceRfCable_61
                            End Select

                    End Select

                ' ScoEsco pass-through depends only on power level, not on either role field or on
                ' the test function.
                Case BluetoothProfileType.ScoEsco
                    Select Case powerLevel
                        Case BluetoothPowerLevel.RFAIR
                            imageIndex = ImageReference.PassThroughScoEscoNaRfAir_64
                        Case BluetoothPowerLevel.RFCable
                            imageIndex = ImageReference.PassThroughScoEscoNaRfCable_65
                    End Select

                Case Else
                    imageIndex = ImageReference.NoImageAvailable
            End Select

            ' Returning here keeps the profile selection below from overwriting the pass-through
            ' choice.
            Return imageIndex
        End If

        ' determine imageIndex based on selected profile 
        Select Case profileType
            ' HandsFree and HeadSet share one set of diagrams. hsHfRole then splits the audio
            ' gateway diagrams from the device-and-control ones.
            Case BluetoothProfileType.HandsFree, BluetoothProfileType.HeadSet
                Select Case hsHfRole
                    Case HsHfTestSetRole.AudioGateway
                        Select Case powerLevel
                            Case BluetoothPowerLevel.RFAIR
                                ' Under the audio gateway, the measurement target decides which
                                ' field picks the leaf. Speaker targets use inputSource and the
                                ' microphone target uses outputMode. Any other target leaves
                                ' NoImageAvailable.
                                Select Case measurementTarget
                                    Case DutMeasurementTarget.DutOneSpeaker   ' one speaker
                                        Select Case inputSource
                                            Case TestSetInputSource.MicLeftRight ' mic
                                                imageIndex = ImageReference.HfHsAudioGatewayOneSpeakerRfAirLeftMic_01
                                            Case TestSetInputSource.LineInLeftRight ' line in
                                                imageIndex = ImageReference.HfHsAudioGatewayOneSpeakerRfAirLeftLineIn_03
                                            ' An input source other than mic or line in gets the
                                            ' no-analogue-connection diagram, 33, rather than
                                            ' NoImageAvailable.
                                            Case Else
                                                imageIndex = ImageReference.HfHsAudioGatewayOneSpeakerRfAirNoAnalogueConnection_33
                                        End Select


                                    Case DutMeasurementTarget.DutTwoSpeakers   ' 2 speakers
                                        Select Case inputSource
                                            Case TestSetInputSource.MicLeftRight ' mic
                                                imageIndex = ImageReference.HfHsAudioGatewayTwoSpeakerRfAirLeftRightMic_09
                                            Case TestSetInputSource.LineInLeftRight ' line in
                                                imageIndex = ImageReference.HfHsAudioGatewayTwoSpeakerRfAirLeftRightLineIn_11
                                            Case Else
                                                imageIndex = ImageReference.HfHsAudioGatewayTwoSpeakersRfAirNoAnalogueConnection_31
                                        End Select

                                    Case DutMeasurementTarget.DutMicrophone ' microphone 
                                        Select Case outputMode
                                            Case TestSetOutputMode.SpeakerLeft  ' speaker
                                                ' Worked case: RFAIR, audio gateway, DutMicrophone
                                                ' and SpeakerLeft give 13 (Config_13) with the
                                                ' setting True and 5 (Config_05) with it False.
                                                ' Because the live setting is read here, the handler
                                                ' must save it before calling SelectImage again.
                                                If My.Settings.DisplayStereoHeadsetImage Then
                                                    imageIndex = ImageReference.HfHsAudioGatewayMicrophoneRfAirLeftSpeakerStereo_13
                                                Else
                                                    imageIndex = ImageReference.HfHsAudioGatewayMicrophoneRfAirLeftSpeakerMono_05
                                                End If


                                            Case TestSetOutputMode.LineOutLeftRight ' line out
                                                If My.Settings.DisplayStereoHeadsetImage Then
                                                    imageIndex = ImageReference.HfHsAudioGatewayMicrophoneRfAirLeftLineOutStereo_15
                                                Else
                                                    imageIndex = ImageReference.HfHsAudioGatewayMicrophoneRfAirLeftLineOutMono_07
                                                End If


                                            ' Any output mode other than SpeakerLeft or
                                            ' LineOutLeftRight still honours the headset setting,
                                            ' giving 37 for stereo or 35 for mono.
                                            Case Else
                                                If My.Settings.DisplayStereoHeadsetImage Then
                                                    imageIndex = ImageReference.HfHsAudioGatewayMicrophoneRfAirNoAnalogueConnectionStereo_37
                                                Else
                                                    imageIndex = ImageReference.HfHsAudioGatewayMicrophoneRfAirNoAnalogueConnectionMono_35
                                                End If


                                        End Select
                                End Select

                            ' The RFCable branch mirrors the RFAIR one case for case, replacing
                            ' each air reference with its cable twin: 1→2, 3→4, 33→34, 9→10,
                            ' 11→12, 31→32, 13→14, 5→6, 15→16, 7→8, 37→38 and 35→36.
                            Case BluetoothPowerLevel.RFCable
                                Select Case measurementTarget
                                    Case DutMeasurementTarget.DutOneSpeaker   ' one speaker
                                        Select Case inputSource
                                            Case TestSetInputSource.MicLeftRight ' mic
                                                imageIndex = ImageReference.HfHsAudioGatewayOneSpeakerRfCableLeftMic_02
                                            Case TestSetInputSource.LineInLeftRight ' line in
                                                imageIndex = ImageReference.HfHsAudioGatewayOneSpeakerRfCableLeftLineIn_04
                                            Case Else
                                                imageIndex = ImageReference.HfHsAudioGatewayOneSpeakerRfCableNoAnalogueConnection_34
                                        End Select

                                    Case DutMeasurementTarget.DutTwoSpeakers   ' 2 speakers
                                        Select Case inputSource
                                            Case TestSetInputSource.MicLeftRight ' mic
                                                imageIndex = ImageReference.HfHsAudioGatewayTwoSpeakerRfCableLeftRightMic_10
                                            Case TestSetInputSource.LineInLeftRight ' line in
                                                imageIndex = ImageReference.HfHsAudioGatewayTwoSpeakerRfCableLeftRightLineIn_12
                                            Case Else
                                                imageIndex = ImageReference.HfHsAudioGatewayTwoSpeakersRfCableNoAnalogueConnection_32
                                        End Select

                                    Case DutMeasurementTarget.DutMicrophone ' microphone 
                                        Select Case outputMode
                                            Case TestSetOutputMode.SpeakerLeft  ' speaker
                                                If My.Settings.DisplayStereoHeadsetImage Then
                                                    imageIndex = ImageReference.HfHsAudioGatewayMicrophoneRfCableLeftSpeakerStereo_14
                                                Else
                                                    imageIndex = ImageReference.HfHsAudioGatewayMicrophoneRfCableLeftSpeakerMono_06
                                                End If

                                            Case TestSetOutputMode.LineOutLeftRight ' line out
                                                If My.Settings.DisplayStereoHeadsetImage Then
                                                    imageIndex = ImageReference.HfHsAudioGatewayMicrophoneRfCableLeftLineOutStereo_16
                                                Else
                                                    imageIndex = ImageReference.HfHsAudioGatewayMicrophoneRfCableLeftLineOutMono_08
                                                End If


                                            Case Else
                                                If My.Settings.DisplayStereoHeadsetImage Then
                                                    imageIndex = ImageReference.HfHsAudioGatewayMicrophoneRfCableNoAnalogueConnectionStereo_38
                                                Else
                                                    imageIndex = ImageReference.HfHsAudioGatewayMicrophoneRfCableNoAnalogueConnectionMono_36
                                                End If

                                        End Select
                                End Select


                        End Select
                    ' Unlike the audio gateway branch, the device branch splits on test function
                    ' before power level. A generator picks by inputSource and an analyser by
                    ' outputMode. measurementTarget is not consulted here.
                    Case HsHfTestSetRole.DeviceAndControl
                        Select Case testFunction
                            Case TestSetFunction.Generator
                                Select Case powerLevel
                                    Case BluetoothPowerLevel.RFAIR
                                        Select Case inputSource
                                            Case TestSetInputSource.MicLeftRight
                                                ' Generator leaves: mic gives 41 (air) or 42
                                                ' (cable), line in gives 17 or 18, and any other
                                                ' source gives 39 or 40.
                                                imageIndex = ImageReference.HfHsDeviceGeneratorNoAnalogueConnectionRfAirLeftMic_41
                                            Case TestSetInputSource.LineInLeftRight
                                                imageIndex = ImageReference.HfHsDeviceGeneratorNoAnalogueConnectionRfAirLeftRightLineIn_17
                                            Case Else
                                                imageIndex = ImageReference.HfHsDeviceGeneratorNoAnalogueConnectionRfAirNoAnalogueConnection_39
                                        End Select

                                    Case BluetoothPowerLevel.RFCable
                                        Select Case inputSource
                                            Case TestSetInputSource.MicLeftRight
                                                imageIndex = ImageReference.HfHsDeviceGeneratorNoAnalogueConnectionRfCableLeftMic_42
                                            Case TestSetInputSource.LineInLeftRight
                                                imageIndex = ImageReference.HfHsDeviceGeneratorNoAnalogueConnectionRfCableLeftRightLineIn_18
                                            Case Else
                                                imageIndex = ImageReference.HfHsDeviceGeneratorNoAnalogueConnectionRfCableNoAnalogueConnection_40
                                        End Select


                                End Select

                            Case TestSetFunction.Analyser
                                Select Case powerLevel
                                    Case BluetoothPowerLevel.RFAIR
                                        Select Case outputMode
                                            Case TestSetOutputMode.SpeakerLeft
                                                ' Analyser leaves: SpeakerLeft gives 43 or 44,
                                                ' LineOutLeftRight gives 45 or 46, and other modes
                                                ' give 19 or 20, air before cable.
                                                imageIndex = ImageReference.HfHsAnalyserNoAnalogueConnectionRfAirLeftSpeaker_43
                                            Case TestSetOutputMode.LineOutLeftRight
                                                imageIndex = ImageReference.HfHsAnalyserNoAnalogueConnectionRfAirLeftLineOut_45
                                            Case Else
                                                imageIndex = ImageReference.HfHsDeviceAnalyserNoAnalogueConnectionRfAirNoAnalogueConnection_19
                                        End Select

                                    Case BluetoothPowerLevel.RFCable
                                        Select Case outputMode
                                            Case TestSetOutputMode.SpeakerLeft
                                                imageIndex = ImageReference.HfHsAnalyserNoAnalogueConnectionRfCableLeftSpeaker_44
                                            Case TestSetOutputMode.LineOutLeftRight
                                                imageIndex = ImageReference.HfHsAnalyserNoAnalogueConnectionRfCableLeftLineOut_46
                                            Case Else
                                                imageIndex = ImageReference.HfHsDeviceAnalyserNoAnalogueConnectionRfCableNoAnalogueConnection_20
                                        End Select

                                End Select

                        End Select


                End Select

            ' A2dp splits on a2dpRole only. hsHfRole, testFunction and measurementTarget play no
            ' part, and a role other than source or sink leaves NoImageAvailable.
            Case BluetoothProfileType.A2dp
                Select Case a2dpRole
                    ' The source branch reads inputSource: mic gives 21 or 22, line in gives 23 or
                    ' 24, and anything else gives 29 or 30.
                    Case A2dpTestSetRole.A2dpSource
                        Select Case powerLevel
                            Case BluetoothPowerLevel.RFAIR
                                Select Case inputSource
                                    Case TestSetInputSource.MicLeftRight
                                        imageIndex = ImageReference.A2dpSourceTwoSpeakerRfAirLeftRightMic_21
                                    Case TestSetInputSource.LineInLeftRight
                                        imageIndex = ImageReference.A2dpSourceTwoSpeakerRfAirLeftRightLineIn_23
                                    Case Else
                                        imageIndex = ImageReference.A2dpSourceTwoSpeakersRfAirNoAnalogueConnection_29
                                End Select

                            Case BluetoothPowerLevel.RFCable
                                Select Case inputSource
                                    Case TestSetInputSource.MicLeftRight
                                        imageIndex = ImageReference.A2dpSourceTwoSpeakerRfCableLeftRightMic_22
                                    Case TestSetInputSource.LineInLeftRight
                                        imageIndex = ImageReference.A2dpSourceTwoSpeakerRfCableLeftRightLineIn_24
                                    Case Else
                                        imageIndex = ImageReference.A2dpSourceTwoSpeakersRfCableNoAnalogueConnection_30
                                End Select

                        End Select

                    ' The sink branch reads only outputMode and singles out only LineOutLeftRight,
                    ' giving 27 or 28. SpeakerLeft and every other mode fall into Case Else and
                    ' get 25 or 26.
                    Case A2dpTestSetRole.A2dpSink
                        Select Case powerLevel
                            Case BluetoothPowerLevel.RFAIR
                                Select Case outputMode
                                    Case TestSetOutputMode.LineOutLeftRight
                                        imageIndex = ImageReference.A2dpSinkNoAnalogueConnectionRfAirLeftRightLineOut_27
                                    Case Else
                                        imageIndex = ImageReference.A2dpSinkNoAnalogueConnectionRfAirNoAnalogueConnection_25
                                End Select

                            Case BluetoothPowerLevel.RFCable
                                Select Case outputMode
                                    Case TestSetOutputMode.LineOutLeftRight
                                        imageIndex = ImageReference.A2dpSinkNoAnalogueConnectionRfCableLeftRightLineOut_28
                                    Case Else
                                        imageIndex = ImageReference.A2dpSinkNoAnalogueConnectionRfCableNoAnalogueConnection_26
                                End Select


                        End Select

                End Select

            ' ScoEsco splits on testFunction without reading either role field. The generator and
            ' analyser leaves follow the same pattern as the HandsFree/HeadSet device branch.
            Case BluetoothProfileType.ScoEsco
                Select Case testFunction
                    Case TestSetFunction.Generator
                        Select Case powerLevel
                            Case BluetoothPowerLevel.RFAIR
                                Select Case inputSource
                                    Case TestSetInputSource.MicLeftRight
                                        ' Generator leaves: mic gives 48 or 51, line in gives 49
                                        ' or 52, and others give 50 or 53, air before cable.
                                        imageIndex = ImageReference.ScoEscoDeviceGeneratorNaRfAirLeftMic_48
                                    Case TestSetInputSource.LineInLeftRight
                                        imageIndex = ImageReference.ScoEscoDeviceGeneratorNaRfAirLeftLineIn_49
                                    Case Else
                                        imageIndex = ImageReference.ScoEscoDeviceGeneratorNaRfAirNoAnalogueConnection_50
                                End Select


                            Case BluetoothPowerLevel.RFCable
                                Select Case inputSource
                                    Case TestSetInputSource.MicLeftRight
                                        imageIndex = ImageReference.ScoEscoDeviceGeneratorNaRfCableLeftMic_51
                                    Case TestSetInputSource.LineInLeftRight
                                        imageIndex = ImageReference.ScoEscoDeviceGeneratorNaRfCableLeftLineIn_52
                                    Case Else
                                        imageIndex = ImageReference.ScoEscoDeviceGeneratorNaRfCableNoAnalogueConnection_53

                                End Select


                        End Select

                    Case TestSetFunction.Analyser
                        Select Case powerLevel
                            Case BluetoothPowerLevel.RFAIR
                                Select Case outputMode
                                    Case TestSetOutputMode.SpeakerLeft
                                        ' Analyser leaves: SpeakerLeft gives 54 or 57,
                                        ' LineOutLeftRight gives 55 or 58, and other modes give 56
                                        ' or 59, air before cable.
                                        imageIndex = ImageReference.ScoEscoDeviceAnalyserNaRfAirLeftSpeaker_54
                                    Case TestSetOutputMode.LineOutLeftRight
                                        imageIndex = ImageReference.ScoEscoDeviceAnalyserNaRfAirLeftLineIn_55
                                    Case Else
                                        imageIndex = ImageReference.ScoEscoDeviceAnalyserNaRfAirNoAnalogueConnection_56
                                End Select


                            Case BluetoothPowerLevel.RFCable
                                Select Case outputMode
                                    Case TestSetOutputMode.SpeakerLeft
                                        imageIndex = ImageReference.ScoEscoDeviceAnalyserNaRfCableLeftSpeaker_57
                                    Case TestSetOutputMode.LineOutLeftRight
                                        imageIndex = ImageReference.ScoEscoDeviceAnalyserNaRfCableLeftLineIn_58
                                    Case Else
                                        imageIndex = ImageReference.ScoEscoDeviceAnalyserNaRfCableNoAnalogueConnection_59
                                End Select


                        End Select


                End Select
        End Select

        ' Reached for every case that is not pass-through. Any Select Case with no matching branch
        ' leaves the initial NoImageAvailable in place.
        Return imageIndex
    End Function
    ''' <summary>
    ''' Looks up and displays the relevant image.
    ''' The index of the image is determined using the current settings.
    ''' </summary>
    Private Sub DisplayImage(ByVal selectedImage As ImageReference)
        ' default is to display nothing
        Dim imageNames() As String = { _
        "", _
        "Config_01", "Config_02", "Config_03", "Config_04", _
        "Config_05", "Config_06", "Config_07", "Config_08", _
        "Config_09", "Config_10", "Config_11", "Config_12", _
        "Config_13", "Config_14", "Config_15", "Config_16", _
        "Config_17", "Config_18", "Config_19", "Config_20", _
        "Config_21", "Config_22", "Config_23", "Config_24", _
         "Config_25", "Config_26", "Config_27", "Config_28", _
        "Config_29", "Config_30", "Config_31", "Config_32", _
         "Config_33", "Config_34", "Config_35", "Config_36", _
        "Config_37", "Config_38", "Config_39", "Config_40", _
         "Config_41", "Config_42", "Config_43", "Config_44", _
        "Config_45", "Config_46", "", "Config_48", _
         "Config_49", "Config_50", "Config_51", "Config_52", _
        "Config_53", "Config_54", "Config_55", "Config_56", _
         "Config_57", "Config_58", "Config_59", "Config_60", _
        "Config_61", "Config_62", "Config_63", "Config_64", _
        "Config_65"}

        ' load the image from resources
        Dim myResourceManager As New System.Resources.ResourceManager _
                    ("Resources", System.Reflection.Assembly.GetExecutingAssembly())

        ' only display an image when the reference lies within the list of images
        If selectedImage < imageNames.Length Then
            ' Set the image to display
            ConfigurationDiagramPictureBox.Image = _
                              CType(myResourceManager.GetObject(imageNames(selectedImage)), System.Drawing.Bitmap)

        End If


    End Sub

    ''' <summary>
    ''' Raised on every change of the combo box text, including assignments made in code.
    ''' </summary>
    Private Sub HeadsetTypeComboBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HeadsetTypeComboBox.TextChanged
        ' Skips the text written by the constructor, so the setting is not rewritten with the
        ' value that was just read from it.
        If mInitialising Then
            Exit Sub
        End If
        ' String.Contains is case-sensitive here. Any text without "Mono", including empty text,
        ' is treated as stereo.
        If HeadsetTypeComboBox.Text.Contains("Mono") Then
            My.Settings.DisplayStereoHeadsetImage = False
        Else
            My.Settings.DisplayStereoHeadsetImage = True
        End If
        ' Saved at once, so the next time the form opens the constructor shows the same headset
        ' type and SelectImage reads the new value.
        My.Settings.Save()

        ' Determine which configuration drawing is used for selection
        Dim ImageRef As ImageReference = SelectImage(mBluetoothProfileConfiguration, mTestSetConfiguration, mBluetoothConfiguration)
        ' For a microphone diagram, the reference swaps between its mono and stereo twins, for
        ' example 5 and 13. DisplayImage looks up index 13 in its name table, finds Config_13, and
        ' loads it as a Bitmap from the "Resources" resource set of the executing assembly. This
        ' redraw runs even if the form was created with showImage False.
        DisplayImage(ImageRef)
    End Sub

End Class
