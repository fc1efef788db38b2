' Presents a dialog for choosing the SCO or eSCO packet type and voice coding of a Bluetooth
' profile configuration that the form holds. The constructor and
' UpdateBluetoothProfileConfiguration follow the same sequence: store the configuration, enable
' only the packet buttons the profile type allows, then check buttons to match the stored
' settings. When OK is clicked, the checked buttons are read into a new advanced SCO
' configuration, which replaces the one on the held configuration. The Imports lets the packet,
' voice, profile and connection type enums be used without qualification.
Imports Rendalor.SELNOVAN.MT8855x.TestSet.MT8855

Public Class AdvancedSCOConfigurationForm
    ''' <summary>
    ''' This is the configuration shown in the dialog and edited by it. It is set by the constructor
    ''' and by UpdateBluetoothProfileConfiguration, and OKButton_Click writes back into it.
    ''' </summary>
    Private mBluetoothProfileConfiguration As Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase.BluetoothProfileConfiguration

    Public Sub New(ByVal bluetoothProfileConfiguration As Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase.BluetoothProfileConfiguration)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The field is set here, after InitializeComponent has created the controls, because the
        ' next two calls read its settings and set the controls' Enabled and Checked states.
        Me.mBluetoothProfileConfiguration = bluetoothProfileConfiguration

        ' Add any initialization after the InitializeComponent() call.
        ' Configure dialog options based on information in profile configuration
        ConfigureDialogOptions(Me.mBluetoothProfileConfiguration)
        ' Update the dialog options based on information in profile configuration
        WriteDialog(Me.mBluetoothProfileConfiguration)
        'Added for Win7 COm
        Dim UnicodeBytes() As Byte
        Dim DutEncoding As System.Text.Encoding
        ' This holds one byte in code page 1252. It is converted to UTF-16 so the caption of the
        ' mu-law button comes out the same whatever the system's default code page is.
        Dim NonUnicodeBytes() As Byte = New Byte() {181}

        ' This is the Western European (Windows-1252) code page.
        DutEncoding = System.Text.Encoding.GetEncoding(1252)

        ' Encoding.Convert decodes the byte with the source encoding and re-encodes it as UTF-16.
        ' The result is the bytes of a single character, which GetString turns back into a string.
        UnicodeBytes = System.Text.Encoding.Convert(DutEncoding, System.Text.Encoding.Unicode, NonUnicodeBytes)
        ' The caption is set last and only changes display text, so it does not affect the Checked
        ' state that WriteDialog set just above.
        uLawRadioButton.Text = System.Text.Encoding.Unicode.GetString(UnicodeBytes) + "-Law"
        'End of Win7 COm
    End Sub

    '----------------------------------------------------------------------------------
    'Property Name: BluetoothProfileConfiguration 
    'Description:HandsFree AGBluetoothProfileConfiguration 
    'Property Type:Bluetooth Profile Configuration  
    'Access Type:Read Only

    Public ReadOnly Property BluetoothProfileConfiguration() As Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase.BluetoothProfileConfiguration
        Get
            ' This returns the held configuration. After OK, its advancedScoConfiguration has been
            ' replaced by ReadDialog's result.
            Return mBluetoothProfileConfiguration
        End Get
    End Property
    '--------------------------------- Events -----------------------------------------
    Public Event BluetoothProfileConfigurationUpdated(ByVal sender As Object, ByVal e As BluetoothProfileConfigurationUpdatedEventArgs)

    '-------------------------------- Methods -----------------------------------------
    Private Sub ConfigureDialogOptions(ByVal bluetoothProfileConfiguration As Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase.BluetoothProfileConfiguration)
        ' For the hfpAg profile only the three SCO HV buttons are usable. Every other profile type
        ' enables all ten packet buttons, whatever its connection type.
        If bluetoothProfileConfiguration.profileType = BluetoothProfileType.hfpAg Then
            Me.ScoHv1RadioButton.Enabled = True
            Me.ScoHv2RadioButton.Enabled = True
            Me.ScoHv3RadioButton.Enabled = True
            Me.EscoEv3RadioButton.Enabled = False
            Me.EscoEv4RadioButton.Enabled = False
            Me.EscoEv5RadioButton.Enabled = False
            Me.EdrEsco2ev3RadioButton.Enabled = False
            Me.EdrEsco2ev5RadioButton.Enabled = False
            Me.EdrEsco3ev3RadioButton.Enabled = False
            Me.EdrEsco3ev5RadioButton.Enabled = False
        Else
            Me.ScoHv1RadioButton.Enabled = True
            Me.ScoHv2RadioButton.Enabled = True
            Me.ScoHv3RadioButton.Enabled = True
            Me.EscoEv3RadioButton.Enabled = True
            Me.EscoEv4RadioButton.Enabled = True
            Me.EscoEv5RadioButton.Enabled = True
            Me.EdrEsco2ev3RadioButton.Enabled = True
            Me.EdrEsco2ev5RadioButton.Enabled = True
            Me.EdrEsco3ev3RadioButton.Enabled = True
            Me.EdrEsco3ev5RadioButton.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The new settings are stored before DialogResult is set. Setting DialogResult on a form shown
    ''' with ShowDialog closes it, so a caller reading BluetoothProfileConfiguration afterwards sees
    ''' the updated values.
    ''' </summary>
    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        ' Update the dialog options based on information in profile configuration
        Me.mBluetoothProfileConfiguration.advancedScoConfiguration = ReadDialog()

        ' Set the result of the dialog
        Me.DialogResult = System.Windows.Forms.DialogResult.OK


    End Sub

    'EVENT FIRE PROTOCOL
    Protected Sub OnBluetoothProfileConfigurationUpdated(ByVal e As BluetoothProfileConfigurationUpdatedEventArgs)
        ' Listeners receive this form as the sender, together with the arguments passed in.
        RaiseEvent BluetoothProfileConfigurationUpdated(Me, e)
    End Sub

    '-------------------------- method --------------------------------------
    Private Function ReadDialog() As Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase.AdvancedScoConfiguration
        ' A fresh object is built each time, so nothing from the previous advanced configuration
        ' carries over. If no packet or voice button is checked, that field keeps whatever default
        ' the new object has.
        Dim advancedScoConfiguration As New Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase.AdvancedScoConfiguration

        ' Pakage Type
        If Me.ScoHv1RadioButton.Checked Then
            advancedScoConfiguration.packetType = ScoPacketType.scoPacketTypeHv1
        ElseIf Me.ScoHv2RadioButton.Checked Then
            advancedScoConfiguration.packetType = ScoPacketType.scoPacketTypeHv2
        ElseIf Me.ScoHv3RadioButton.Checked Then
            advancedScoConfiguration.packetType = ScoPacketType.scoPacketTypeHv3
        ElseIf Me.EscoEv3RadioButton.Checked Then
            advancedScoConfiguration.packetType = ScoPacketType.scoPacketTypeEv3
        ElseIf Me.EscoEv4RadioButton.Checked Then
            advancedScoConfiguration.packetType = ScoPacketType.scoPacketTypeEv4
        ElseIf Me.EscoEv5RadioButton.Checked Then
            advancedScoConfiguration.packetType = ScoPacketType.scoPacketTypeEv5
        ElseIf Me.EdrEsco2ev3RadioButton.Checked Then
            advancedScoConfiguration.packetType = ScoPacketType.scoPacketTypeEdr2Ev3
        ElseIf Me.EdrEsco2ev5RadioButton.Checked Then
            advancedScoConfiguration.packetType = ScoPacketType.scoPacketTypeEdr2Ev5
        ElseIf Me.EdrEsco3ev3RadioButton.Checked Then
            advancedScoConfiguration.packetType = ScoPacketType.scoPacketTypeEdr3Ev3
        ElseIf Me.EdrEsco3ev5RadioButton.Checked Then
            advancedScoConfiguration.packetType = ScoPacketType.scoPacketTypeEdr3Ev5
        End If

        ' Voice Setting
        If Me.CvsdRadioButton.Checked Then
            advancedScoConfiguration.voiceSetting = ScoVoiceSetting.scoVoiceSettingCvsd
        ElseIf Me.uLawRadioButton.Checked Then
            advancedScoConfiguration.voiceSetting = ScoVoiceSetting.scoVoiceSettingMuLaw
        ElseIf Me.ALawRadioButton.Checked Then
            advancedScoConfiguration.voiceSetting = ScoVoiceSetting.scoVoiceSettingALaw
        End If

        ' The microphone and speaker levels are fixed strings. They are set on every read,
        ' whatever the dialog shows.
        advancedScoConfiguration.dutMicrophoneLevel = "8"
        advancedScoConfiguration.dutSpeakerLevel = "10"

        ' OKButton_Click assigns this object to the held configuration in place of the previous
        ' one.
        Return advancedScoConfiguration
    End Function
    Private Sub WriteDialog(ByVal bluetoothProfileConfiguration As Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase.BluetoothProfileConfiguration)
        ' The packet button is chosen in three ways: by profile type, then by connection type,
        ' then by the stored packet type. In each way, a packet type that does not fit falls back
        ' to a default button.
        If bluetoothProfileConfiguration.profileType = BluetoothProfileType.hfpAg Then
            Select Case bluetoothProfileConfiguration.advancedScoConfiguration.packetType
                Case ScoPacketType.scoPacketTypeHv1
                    Me.ScoHv1RadioButton.Checked = True
                Case ScoPacketType.scoPacketTypeHv2
                    Me.ScoHv2RadioButton.Checked = True
                Case ScoPacketType.scoPacketTypeHv3
                    Me.ScoHv3RadioButton.Checked = True
                Case Else
                    ' Any stored packet type outside HV1 to HV3 falls back to HV3. For example, an
                    ' hfpAg configuration holding Ev3 shows HV3, and pressing OK then saves Hv3.
                    Me.ScoHv3RadioButton.Checked = True
            End Select
        Else
            ' For other profiles a SCO connection type limits the choice to the HV buttons, even
            ' though ConfigureDialogOptions enabled the eSCO buttons too.
            If bluetoothProfileConfiguration.scoConnectionType = ScoConnectionType.scoConnectionTypeSco Then
                Select Case bluetoothProfileConfiguration.advancedScoConfiguration.packetType
                    Case ScoPacketType.scoPacketTypeHv1
                        Me.ScoHv1RadioButton.Checked = True
                    Case ScoPacketType.scoPacketTypeHv2
                        Me.ScoHv2RadioButton.Checked = True
                    Case ScoPacketType.scoPacketTypeHv3
                        Me.ScoHv3RadioButton.Checked = True
                    Case Else
                        ' The Document not mention any default here:
                        Me.ScoHv3RadioButton.Checked = True
                End Select
            Else
                ' For any connection type other than SCO, only the eSCO and EDR eSCO packet types
                ' are matched.
                Select Case bluetoothProfileConfiguration.advancedScoConfiguration.packetType
                    Case ScoPacketType.scoPacketTypeEv3
                        Me.EscoEv3RadioButton.Checked = True
                    Case ScoPacketType.scoPacketTypeEv4
                        Me.EscoEv4RadioButton.Checked = True
                    Case ScoPacketType.scoPacketTypeEv5
                        Me.EscoEv5RadioButton.Checked = True
                    Case ScoPacketType.scoPacketTypeEdr2Ev3
                        Me.EdrEsco2ev3RadioButton.Checked = True
                    Case ScoPacketType.scoPacketTypeEdr2Ev5
                        Me.EdrEsco2ev5RadioButton.Checked = True
                    Case ScoPacketType.scoPacketTypeEdr3Ev3
                        Me.EdrEsco3ev3RadioButton.Checked = True
                    Case ScoPacketType.scoPacketTypeEdr3Ev5
                        Me.EdrEsco3ev5RadioButton.Checked = True
                    Case Else
                        ' A stored HV packet type, or any other unmatched value, shows as EV3
                        ' here.
                        Me.EscoEv3RadioButton.Checked = True
                End Select
            End If
        End If
        ' Voice Setting
        Select Case bluetoothProfileConfiguration.advancedScoConfiguration.voiceSetting
            ' There is no Case Else, so an unmatched voice setting leaves the voice buttons as
            ' they already were: the designer default on first use, or the earlier choice when
            ' called again from UpdateBluetoothProfileConfiguration.
            Case ScoVoiceSetting.scoVoiceSettingCvsd
                Me.CvsdRadioButton.Checked = True
            Case ScoVoiceSetting.scoVoiceSettingMuLaw
                Me.uLawRadioButton.Checked = True
            Case ScoVoiceSetting.scoVoiceSettingALaw
                Me.ALawRadioButton.Checked = True
        End Select
    End Sub


    '---------------------------------- Methods ---------------------------------------

    '----------------------------------------------------------------------------------
    'SubroutineBlock: UpdateBluetoothProfileConfiguration 
    'Description:	    UpdateBluetoothProfileConfiguration updates the controls based on the profile.
    'Returns:       	Void 
    'Parameters:		ByVal bluetoothProfileConfiguration As BluetoothProfileConfiguration 

    Public Sub UpdateBluetoothProfileConfiguration(ByVal bluetoothProfileConfiguration As Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase.BluetoothProfileConfiguration)
        ' This repeats the constructor's sequence so the same form can be reused for another
        ' configuration. The order is store, enable buttons, then check buttons. The mu-law
        ' caption is not set again, since it does not depend on the configuration.
        Me.mBluetoothProfileConfiguration = bluetoothProfileConfiguration
        ConfigureDialogOptions(Me.mBluetoothProfileConfiguration)
        WriteDialog(Me.mBluetoothProfileConfiguration)
    End Sub

End Class
