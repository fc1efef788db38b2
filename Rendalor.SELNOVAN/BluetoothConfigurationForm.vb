' Edits a Bluetooth test configuration in a dialog and hands the edited result back to subscribers
' through the BluetoothConfigurationUpdated event. The constructor and the two Update methods
' store a configuration and a rebuilt connection history, then WriteDialog pushes the stored
' values into the controls and ConfigureDialogOptions enables the controls that suit the chosen
' address source. On OK, ReadDialog builds a new configuration from the controls, the event is
' raised, and the form closes only if no handler reported a validation failure. The stored
' configuration also supplies the fields that have no controls, so ReadDialog depends on it being
' set first.
Imports Rendalor.SELNOVAN.MT8855x
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase

Public Class BluetoothConfigurationForm
    ''' <summary>
    ''' These texts are both what the filter dropdown shows and the keys ReadDialog and WriteDialog
    ''' match against, so changing one changes both directions of the mapping.
    ''' </summary>
    Private Const mInquiryFilterAllDevicesText As String = "All Devices"
    Private Const mInquiryFilterAudioVideoText As String = "AudioVideo"
    Private Const mInquiryFilterTelephonyText As String = "Telephony"
    ''' <summary>
    ''' The constructor always replaces this initial value with the configuration it is given.
    ''' </summary>
    Private mBluetoothConfiguration As BluetoothConfiguration = New BluetoothConfiguration
    ''' <summary>
    ''' Holds entries built by this form, so adding or removing items in the caller's list later
    ''' does not change what the address dropdown offers.
    ''' </summary>
    Private mBluetoothConnectionHistory As List(Of DutBluetoothInfo)

    Public ReadOnly Property BluetoothConfiguration() As BluetoothConfiguration
        Get
            Return Me.mBluetoothConfiguration
        End Get
    End Property

    Public Sub New(ByVal bluetoothConfiguration As BluetoothConfiguration, _
                   ByVal bluetoothConnectionHistory As List(Of DutBluetoothInfo), _
                   ByVal maxDiscoveredDevices As Integer)

        Me.InitializeComponent()

        ' Store a copy of the current configuration
        Me.mBluetoothConfiguration = bluetoothConfiguration

        ' Store a copy of the current connection history
        Me.mBluetoothConnectionHistory = New List(Of DutBluetoothInfo)
        ' Each entry is rebuilt from its address and friendly name; any other member of
        ' DutBluetoothInfo is not carried over.
        For Each bluetoothInfo As DutBluetoothInfo In bluetoothConnectionHistory
            Dim bluetoothInfoCopy As DutBluetoothInfo = New DutBluetoothInfo
            bluetoothInfoCopy.address = bluetoothInfo.address
            bluetoothInfoCopy.friendlyName = bluetoothInfo.friendlyName
            Me.mBluetoothConnectionHistory.Add(bluetoothInfoCopy)
        Next

        ' Build the filter dropdown options
        Me.InquiryFilterComboBox.Items.Add(BluetoothConfigurationForm.mInquiryFilterAllDevicesText)
        Me.InquiryFilterComboBox.Items.Add(BluetoothConfigurationForm.mInquiryFilterAudioVideoText)
        Me.InquiryFilterComboBox.Items.Add(BluetoothConfigurationForm.mInquiryFilterTelephonyText)

        Me.InquiryMaximumResponsesDomainUpDown.Items.Clear()
        ' Counts down so the largest count is listed first, e.g. 3 gives "3", "2", "1"; a value of
        ' zero or less adds no items at all.
        For i As Integer = maxDiscoveredDevices To 1 Step -1
            Me.InquiryMaximumResponsesDomainUpDown.Items.Add(i.ToString)
        Next i

        ' Populate the dialog with the bluetoothConfiguration parameters
        Me.WriteDialog(Me.mBluetoothConfiguration)

        Me.ConfigureDialogOptions()

    End Sub

    ''' <summary>
    ''' The pairing controls are enabled on every call whatever the state; only the address source
    ''' decides between typing an address and using the inquiry settings.
    ''' </summary>
    Private Sub ConfigureDialogOptions()
        Me.TesterInitsPairingCheckBox.Enabled = True
        Me.PasskeyLabel.Enabled = True
        Me.PasskeyLengthLabel.Enabled = True
        Me.PairingPasskeyLengthTextBox.Enabled = True
        Me.PairingPasskeyTextBox.Enabled = True

        ' Any non-manual source (Inquiry or InquiryPlusName) takes the Else branch and enables the
        ' inquiry group instead of the address box.
        If Me.ManualAddressSourceRadioButton.Checked = True Then
            Me.BluetoothAddressLabel.Enabled = True
            Me.BluetoothAddressComboBox.Enabled = True

            Me.InquiryGroupBox.Enabled = False
        Else
            Me.BluetoothAddressLabel.Enabled = False
            Me.BluetoothAddressComboBox.Enabled = False

            Me.InquiryGroupBox.Enabled = True

        End If
    End Sub

    ''' <summary>
    ''' CheckedChanged fires both when this button gains and when it loses its check, so choosing
    ''' either inquiry option also refreshes the enabled state.
    ''' </summary>
    Private Sub ManualAddressSourceRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ManualAddressSourceRadioButton.CheckedChanged
        Me.ConfigureDialogOptions()
    End Sub

    '
    ' Event: BluetoothConfigurationUpdated
    '
    Public Event BluetoothConfigurationUpdated(ByVal sender As Object, ByVal e As BluetoothConfigurationUpdatedEventArgs)

    ''' <summary>
    ''' The event is raised synchronously, so every handler has run before ValidationFailed is
    ''' checked; when a handler reports failure through the args, the dialog stays open with the
    ''' user's edits intact.
    ''' </summary>
    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        ' Read in the new configuration from the dialog.
        Dim newConfiguration As BluetoothConfiguration = Me.ReadDialog()

        ' Raise a BluetoothConfigurationUpdated event
        Dim args As BluetoothConfigurationUpdatedEventArgs = New BluetoothConfigurationUpdatedEventArgs(newConfiguration)
        Me.OnBluetoothConfigurationUpdated(args)

        ' Close the dialog if validation succeeded
        If args.ValidationFailed = False Then
            Me.Close()
        End If
    End Sub

    Protected Sub OnBluetoothConfigurationUpdated(ByVal e As BluetoothConfigurationUpdatedEventArgs)
        RaiseEvent BluetoothConfigurationUpdated(Me, e)
    End Sub

    Private Sub TesterInitsPairingCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TesterInitsPairingCheckBox.CheckedChanged
        Me.ConfigureDialogOptions()
    End Sub

    ''' <summary>
    ''' If no address-source or power-level radio button is checked, or the filter text matches none
    ''' of the constants, that field keeps its default value rather than raising an error.
    ''' </summary>
    Private Function ReadDialog() As BluetoothConfiguration
        Dim configuration As BluetoothConfiguration

        ' Address Source
        If Me.ManualAddressSourceRadioButton.Checked Then
            ' Only the first checked button in this chain is used, in the order Manual, Inquiry,
            ' InquiryPlusName.
            configuration.dutAddressSource = TestSet.MT8855.BluetoothDutAddressSource.Manual
        ElseIf Me.InquiryAddressSourceRadioButton.Checked Then
            configuration.dutAddressSource = TestSet.MT8855.BluetoothDutAddressSource.Inquiry
        ElseIf Me.InquiryPlusNameAddressSourceRadioButton.Checked Then
            configuration.dutAddressSource = TestSet.MT8855.BluetoothDutAddressSource.InquiryPlusName
        End If

        ' Device Address
        configuration.dutAddress = Me.BluetoothAddressComboBox.Text

        ' Maximum Inquiry Responses
        configuration.maxInquiryResponses = Me.InquiryMaximumResponsesDomainUpDown.Text

        ' Inquiry Wait Time
        configuration.maxInquiryWaitTime = Me.InquiryMaximumWaitTimeDomainUpDown.Text

        ' Inquiry Filter
        If Me.InquiryFilterComboBox.Text = BluetoothConfigurationForm.mInquiryFilterAllDevicesText Then
            ' Comparison is on the displayed text, so it relies on the dropdown holding exactly
            ' the constant strings.
            configuration.inquiryFilter = TestSet.MT8855.BluetoothInquiryFilter.AllDevices
        ElseIf Me.InquiryFilterComboBox.Text = BluetoothConfigurationForm.mInquiryFilterAudioVideoText Then
            configuration.inquiryFilter = TestSet.MT8855.BluetoothInquiryFilter.AudioVideo
        ElseIf Me.InquiryFilterComboBox.Text = BluetoothConfigurationForm.mInquiryFilterTelephonyText Then
            configuration.inquiryFilter = TestSet.MT8855.BluetoothInquiryFilter.Telephony
        End If

        ' Pairing Enabled
        configuration.pairingEnabled = Me.TesterInitsPairingCheckBox.Checked

        ' Pairing PIN Length
        configuration.pairingPinLength = Me.PairingPasskeyLengthTextBox.Text

        ' Pairing PIN
        configuration.pairingPin = Me.PairingPasskeyTextBox.Text

        ' Connection Timeout (Automatically set to 20 sec)
        configuration.connectionTimeout = "20"

        ' Paging Timeout (Automatically set to 5 sec)
        configuration.pagingTimeout = "5"

        ' Allow DUT Initiated Connection
        configuration.allowDutInitiatedConnection = Me.AllowDutInitConnectCheckBox.Checked

        ' No control edits connection enablement or pass-through, so both are carried over
        ' unchanged from the stored configuration, which UpdateBluetoothConfiguration can replace
        ' while the dialog is open.
        configuration.bluetoothConnectionEnabled = Me.mBluetoothConfiguration.bluetoothConnectionEnabled

        ' Pass Through Proposed State
        configuration.passThroughEnabled = Me.mBluetoothConfiguration.passThroughEnabled

        ' RF Connection Path
        If Me.BlueToothPowerLevelOverAirRadioButton.Checked Then
            configuration.bluetoothPowerLevel = TestSet.MT8855.BluetoothPowerLevel.OverAir
        ElseIf Me.BlueToothPowerLevelCableConnectionRadioButton.Checked Then
            configuration.bluetoothPowerLevel = TestSet.MT8855.BluetoothPowerLevel.CableConnection
        End If

        Return configuration

    End Function

    ''' <summary>
    ''' Writes every control from the given configuration and drops anything the user had typed but
    ''' not yet confirmed with OK.
    ''' </summary>
    Private Sub WriteDialog(ByVal bluetoothConfiguration As BluetoothConfiguration)

        ' Address Source
        Select Case bluetoothConfiguration.dutAddressSource
            Case TestSet.MT8855.BluetoothDutAddressSource.Manual
                Me.ManualAddressSourceRadioButton.Checked = True
            Case TestSet.MT8855.BluetoothDutAddressSource.Inquiry
                Me.InquiryAddressSourceRadioButton.Checked = True
            Case TestSet.MT8855.BluetoothDutAddressSource.InquiryPlusName
                Me.InquiryPlusNameAddressSourceRadioButton.Checked = True
        End Select

        ' Device Address
        Me.BluetoothAddressComboBox.Items.Clear()
        ' The text is set after clearing the items, so an address absent from the history still
        ' shows as typed text.
        Me.BluetoothAddressComboBox.Text = bluetoothConfiguration.dutAddress

        ' Load Bluetooth Device Name and Address into connection history
        If IsNothing(Me.mBluetoothConnectionHistory) = False Then
            For Each bluetoothInfo As DutBluetoothInfo In Me.mBluetoothConnectionHistory
                Me.BluetoothAddressComboBox.Items.Add(bluetoothInfo.address)
            Next
        End If

        ' Maximum Inquiry Responses
        Me.InquiryMaximumResponsesDomainUpDown.SelectedItem = bluetoothConfiguration.maxInquiryResponses

        ' Inquiry Wait Time
        Me.InquiryMaximumWaitTimeDomainUpDown.SelectedItem = bluetoothConfiguration.maxInquiryWaitTime

        ' Inquiry Filter
        Select Case bluetoothConfiguration.inquiryFilter
            Case TestSet.MT8855.BluetoothInquiryFilter.AllDevices
                Me.InquiryFilterComboBox.Text = BluetoothConfigurationForm.mInquiryFilterAllDevicesText
            Case TestSet.MT8855.BluetoothInquiryFilter.Telephony
                Me.InquiryFilterComboBox.Text = BluetoothConfigurationForm.mInquiryFilterTelephonyText
            Case TestSet.MT8855.BluetoothInquiryFilter.AudioVideo
                Me.InquiryFilterComboBox.Text = BluetoothConfigurationForm.mInquiryFilterAudioVideoText
        End Select

        ' Pairing Enabled
        Me.TesterInitsPairingCheckBox.Checked = bluetoothConfiguration.pairingEnabled

        ' Pairing PIN Length
        Me.PairingPasskeyLengthTextBox.Text = bluetoothConfiguration.pairingPinLength

        ' Pairing PIN
        Dim pinLength As Integer = Integer.Parse(bluetoothConfiguration.pairingPinLength)
        Me.PairingPasskeyTextBox.MaxLength = pinLength
        ' A stored PIN longer than the length is cut to fit, e.g. PIN "12345678" with length 4
        ' shows "1234"; MaxLength alone would not shorten text that is set in code.
        If bluetoothConfiguration.pairingPin.Length > pinLength Then
            Me.PairingPasskeyTextBox.Text = bluetoothConfiguration.pairingPin.Substring(0, pinLength)
        Else
            Me.PairingPasskeyTextBox.Text = bluetoothConfiguration.pairingPin
        End If

        ' Allow DUT Initiated Connection
        Me.AllowDutInitConnectCheckBox.Checked = bluetoothConfiguration.allowDutInitiatedConnection

        ' RF Connection Path
        Select Case bluetoothConfiguration.bluetoothPowerLevel
            Case TestSet.MT8855.BluetoothPowerLevel.OverAir
                Me.BlueToothPowerLevelOverAirRadioButton.Checked = True
            Case TestSet.MT8855.BluetoothPowerLevel.CableConnection
                Me.BlueToothPowerLevelCableConnectionRadioButton.Checked = True
        End Select

    End Sub

    ''' <summary>
    ''' Validated runs only after the Validating handler below lets the value through, so the Parse
    ''' here sees an integer from 1 to 16.
    ''' </summary>
    Private Sub PairingPasskeyLengthTextBox_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PairingPasskeyLengthTextBox.Validated
        Dim pinLength As Integer = Integer.Parse(Me.PairingPasskeyLengthTextBox.Text)
        Me.PairingPasskeyTextBox.MaxLength = pinLength
        If Me.PairingPasskeyTextBox.Text.Length > pinLength Then
            ' Shortens an already typed passkey when the length is reduced, e.g. "123456" becomes
            ' "1234" when the length changes from 6 to 4.
            Me.PairingPasskeyTextBox.Text = Me.PairingPasskeyTextBox.Text.Substring(0, pinLength)
        End If
    End Sub

    ''' <summary>
    ''' Accepts lengths from 1 to 16; non-numeric text is reported with the same message as zero.
    ''' Setting Cancel keeps focus in the length box and stops Validated from running.
    ''' </summary>
    Private Sub PairingPasskeyLengthTextBox_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles PairingPasskeyLengthTextBox.Validating
        Dim pinLength As Integer
        If Not Integer.TryParse(Me.PairingPasskeyLengthTextBox.Text, pinLength) OrElse pinLength < 1 Then
            MessageBox.Show("Pairing Pass Key Length must be greater than 0", "Parameter Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        ElseIf pinLength > 16 Then
            MessageBox.Show("Pairing Pass Key Length must be 16 or less", "Parameter Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Replaces the stored configuration and redraws the dialog, so any unconfirmed edits on screen
    ''' are replaced by the new values.
    ''' </summary>
    Public Sub UpdateBluetoothConfiguration(ByVal bluetoothConfiguration As BluetoothConfiguration)
        Me.mBluetoothConfiguration = bluetoothConfiguration

        ' Populate the dialog with the bluetoothConfiguration parameters
        Me.WriteDialog(Me.mBluetoothConfiguration)

        Me.ConfigureDialogOptions()

    End Sub

    Public Sub UpdateBluetoothConnectionHistory(ByVal bluetoothConnectionHistory As List(Of DutBluetoothInfo))

        ' A new list is built each time rather than cleared, so a list handed out earlier is not
        ' changed by this call.
        Me.mBluetoothConnectionHistory = New List(Of DutBluetoothInfo)
        For Each bluetoothInfo As DutBluetoothInfo In bluetoothConnectionHistory
            Dim bluetoothInfoCopy As DutBluetoothInfo = New DutBluetoothInfo
            bluetoothInfoCopy.address = bluetoothInfo.address
            bluetoothInfoCopy.friendlyName = bluetoothInfo.friendlyName
            Me.mBluetoothConnectionHistory.Add(bluetoothInfoCopy)
        Next

        ' Redraws from the stored configuration so the address dropdown lists the new history;
        ' this also resets every other control to the stored values, dropping unsaved edits.
        Me.WriteDialog(Me.mBluetoothConfiguration)

        Me.ConfigureDialogOptions()
    End Sub


End Class
