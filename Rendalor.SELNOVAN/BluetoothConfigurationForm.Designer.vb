<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BluetoothConfigurationForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BluetoothConfigurationForm))
        Me.AddressSourceGroupBox = New System.Windows.Forms.GroupBox()
        Me.BluetoothAddressComboBox = New System.Windows.Forms.ComboBox()
        Me.BluetoothAddressLabel = New System.Windows.Forms.Label()
        Me.InquiryPlusNameAddressSourceRadioButton = New System.Windows.Forms.RadioButton()
        Me.InquiryAddressSourceRadioButton = New System.Windows.Forms.RadioButton()
        Me.ManualAddressSourceRadioButton = New System.Windows.Forms.RadioButton()
        Me.InquiryGroupBox = New System.Windows.Forms.GroupBox()
        Me.WaitTimeUnitsLabel = New System.Windows.Forms.Label()
        Me.InquiryMaximumResponsesDomainUpDown = New System.Windows.Forms.DomainUpDown()
        Me.InquiryMaximumWaitTimeDomainUpDown = New System.Windows.Forms.DomainUpDown()
        Me.InquiryFilterLabel = New System.Windows.Forms.Label()
        Me.InquiryFilterComboBox = New System.Windows.Forms.ComboBox()
        Me.MaximumWaitTimeLabel = New System.Windows.Forms.Label()
        Me.MaximumResponsesLabel = New System.Windows.Forms.Label()
        Me.PairingGroupBox = New System.Windows.Forms.GroupBox()
        Me.TesterInitsPairingCheckBox = New System.Windows.Forms.CheckBox()
        Me.PairingPasskeyTextBox = New System.Windows.Forms.TextBox()
        Me.PairingPasskeyLengthTextBox = New System.Windows.Forms.TextBox()
        Me.PasskeyLabel = New System.Windows.Forms.Label()
        Me.PasskeyLengthLabel = New System.Windows.Forms.Label()
        Me.ConnectionTimeoutGroupBox = New System.Windows.Forms.GroupBox()
        Me.ConnectionTimeoutUnitsLabel = New System.Windows.Forms.Label()
        Me.PagingTimeoutGroupBox = New System.Windows.Forms.GroupBox()
        Me.PagingTimeoutUnitsLabel = New System.Windows.Forms.Label()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.BluetoothPowerLevelGroupBox = New System.Windows.Forms.GroupBox()
        Me.BlueToothPowerLevelCableConnectionRadioButton = New System.Windows.Forms.RadioButton()
        Me.BlueToothPowerLevelOverAirRadioButton = New System.Windows.Forms.RadioButton()
        Me.ConnectionControlGroupBox = New System.Windows.Forms.GroupBox()
        Me.AllowDutInitConnectCheckBox = New System.Windows.Forms.CheckBox()
        Me.AddressSourceGroupBox.SuspendLayout()
        Me.InquiryGroupBox.SuspendLayout()
        Me.PairingGroupBox.SuspendLayout()
        Me.ConnectionTimeoutGroupBox.SuspendLayout()
        Me.PagingTimeoutGroupBox.SuspendLayout()
        Me.BluetoothPowerLevelGroupBox.SuspendLayout()
        Me.ConnectionControlGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'AddressSourceGroupBox
        '
        Me.AddressSourceGroupBox.Controls.Add(Me.BluetoothAddressComboBox)
        Me.AddressSourceGroupBox.Controls.Add(Me.BluetoothAddressLabel)
        Me.AddressSourceGroupBox.Controls.Add(Me.InquiryPlusNameAddressSourceRadioButton)
        Me.AddressSourceGroupBox.Controls.Add(Me.InquiryAddressSourceRadioButton)
        Me.AddressSourceGroupBox.Controls.Add(Me.ManualAddressSourceRadioButton)
        Me.AddressSourceGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.AddressSourceGroupBox.Location = New System.Drawing.Point(11, 12)
        Me.AddressSourceGroupBox.Name = "AddressSourceGroupBox"
        Me.AddressSourceGroupBox.Size = New System.Drawing.Size(468, 90)
        Me.AddressSourceGroupBox.TabIndex = 0
        Me.AddressSourceGroupBox.TabStop = False
        Me.AddressSourceGroupBox.Text = "Address Source"
        '
        'BluetoothAddressComboBox
        '
        Me.BluetoothAddressComboBox.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BluetoothAddressComboBox.FormattingEnabled = True
        Me.BluetoothAddressComboBox.Location = New System.Drawing.Point(250, 14)
        Me.BluetoothAddressComboBox.MaxLength = 12
        Me.BluetoothAddressComboBox.Name = "BluetoothAddressComboBox"
        Me.BluetoothAddressComboBox.Size = New System.Drawing.Size(129, 23)
        Me.BluetoothAddressComboBox.TabIndex = 4
        '
        'BluetoothAddressLabel
        '
        Me.BluetoothAddressLabel.AutoSize = True
        Me.BluetoothAddressLabel.ForeColor = System.Drawing.Color.Black
        Me.BluetoothAddressLabel.Location = New System.Drawing.Point(142, 18)
        Me.BluetoothAddressLabel.Name = "BluetoothAddressLabel"
        Me.BluetoothAddressLabel.Size = New System.Drawing.Size(102, 13)
        Me.BluetoothAddressLabel.TabIndex = 3
        Me.BluetoothAddressLabel.Text = "Bluetooth Address: "
        '
        'InquiryPlusNameAddressSourceRadioButton
        '
        Me.InquiryPlusNameAddressSourceRadioButton.AutoSize = True
        Me.InquiryPlusNameAddressSourceRadioButton.ForeColor = System.Drawing.Color.Black
        Me.InquiryPlusNameAddressSourceRadioButton.Location = New System.Drawing.Point(12, 64)
        Me.InquiryPlusNameAddressSourceRadioButton.Name = "InquiryPlusNameAddressSourceRadioButton"
        Me.InquiryPlusNameAddressSourceRadioButton.Size = New System.Drawing.Size(100, 17)
        Me.InquiryPlusNameAddressSourceRadioButton.TabIndex = 2
        Me.InquiryPlusNameAddressSourceRadioButton.Text = "Inquiry + Name"
        Me.InquiryPlusNameAddressSourceRadioButton.UseVisualStyleBackColor = True
        '
        'InquiryAddressSourceRadioButton
        '
        Me.InquiryAddressSourceRadioButton.AutoSize = True
        Me.InquiryAddressSourceRadioButton.ForeColor = System.Drawing.Color.Black
        Me.InquiryAddressSourceRadioButton.Location = New System.Drawing.Point(12, 40)
        Me.InquiryAddressSourceRadioButton.Name = "InquiryAddressSourceRadioButton"
        Me.InquiryAddressSourceRadioButton.Size = New System.Drawing.Size(59, 17)
        Me.InquiryAddressSourceRadioButton.TabIndex = 1
        Me.InquiryAddressSourceRadioButton.Text = "Inquiry"
        Me.InquiryAddressSourceRadioButton.UseVisualStyleBackColor = True
        '
        'ManualAddressSourceRadioButton
        '
        Me.ManualAddressSourceRadioButton.AutoSize = True
        Me.ManualAddressSourceRadioButton.Checked = True
        Me.ManualAddressSourceRadioButton.ForeColor = System.Drawing.Color.Black
        Me.ManualAddressSourceRadioButton.Location = New System.Drawing.Point(12, 16)
        Me.ManualAddressSourceRadioButton.Name = "ManualAddressSourceRadioButton"
        Me.ManualAddressSourceRadioButton.Size = New System.Drawing.Size(87, 17)
        Me.ManualAddressSourceRadioButton.TabIndex = 0
        Me.ManualAddressSourceRadioButton.TabStop = True
        Me.ManualAddressSourceRadioButton.Text = "User Defined"
        Me.ManualAddressSourceRadioButton.UseVisualStyleBackColor = True
        '
        'InquiryGroupBox
        '
        Me.InquiryGroupBox.Controls.Add(Me.WaitTimeUnitsLabel)
        Me.InquiryGroupBox.Controls.Add(Me.InquiryMaximumResponsesDomainUpDown)
        Me.InquiryGroupBox.Controls.Add(Me.InquiryMaximumWaitTimeDomainUpDown)
        Me.InquiryGroupBox.Controls.Add(Me.InquiryFilterLabel)
        Me.InquiryGroupBox.Controls.Add(Me.InquiryFilterComboBox)
        Me.InquiryGroupBox.Controls.Add(Me.MaximumWaitTimeLabel)
        Me.InquiryGroupBox.Controls.Add(Me.MaximumResponsesLabel)
        Me.InquiryGroupBox.Enabled = False
        Me.InquiryGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.InquiryGroupBox.Location = New System.Drawing.Point(12, 108)
        Me.InquiryGroupBox.Name = "InquiryGroupBox"
        Me.InquiryGroupBox.Size = New System.Drawing.Size(243, 100)
        Me.InquiryGroupBox.TabIndex = 1
        Me.InquiryGroupBox.TabStop = False
        Me.InquiryGroupBox.Text = "Inquiry"
        '
        'WaitTimeUnitsLabel
        '
        Me.WaitTimeUnitsLabel.AutoSize = True
        Me.WaitTimeUnitsLabel.ForeColor = System.Drawing.Color.Black
        Me.WaitTimeUnitsLabel.Location = New System.Drawing.Point(186, 44)
        Me.WaitTimeUnitsLabel.Name = "WaitTimeUnitsLabel"
        Me.WaitTimeUnitsLabel.Size = New System.Drawing.Size(49, 13)
        Me.WaitTimeUnitsLabel.TabIndex = 4
        Me.WaitTimeUnitsLabel.Text = "seconds "
        '
        'InquiryMaximumResponsesDomainUpDown
        '
        Me.InquiryMaximumResponsesDomainUpDown.Items.Add("8")
        Me.InquiryMaximumResponsesDomainUpDown.Items.Add("7")
        Me.InquiryMaximumResponsesDomainUpDown.Items.Add("6")
        Me.InquiryMaximumResponsesDomainUpDown.Items.Add("5")
        Me.InquiryMaximumResponsesDomainUpDown.Items.Add("4")
        Me.InquiryMaximumResponsesDomainUpDown.Items.Add("3")
        Me.InquiryMaximumResponsesDomainUpDown.Items.Add("2")
        Me.InquiryMaximumResponsesDomainUpDown.Items.Add("1")
        Me.InquiryMaximumResponsesDomainUpDown.Location = New System.Drawing.Point(130, 15)
        Me.InquiryMaximumResponsesDomainUpDown.Name = "InquiryMaximumResponsesDomainUpDown"
        Me.InquiryMaximumResponsesDomainUpDown.Size = New System.Drawing.Size(50, 21)
        Me.InquiryMaximumResponsesDomainUpDown.TabIndex = 1
        Me.InquiryMaximumResponsesDomainUpDown.Text = "1"
        '
        'InquiryMaximumWaitTimeDomainUpDown
        '
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("60")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("59")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("58")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("57")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("56")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("55")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("54")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("53")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("52")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("51")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("50")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("49")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("48")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("47")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("46")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("45")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("44")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("43")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("42")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("41")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("40")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("39")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("38")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("37")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("36")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("35")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("34")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("33")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("32")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("31")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("30")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("29")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("28")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("27")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("26")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("25")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("24")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("23")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("22")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("21")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("20")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("19")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("18")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("17")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("16")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("15")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("14")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("13")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("12")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("11")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("10")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("9")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("8")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("7")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("6")
        Me.InquiryMaximumWaitTimeDomainUpDown.Items.Add("5")
        Me.InquiryMaximumWaitTimeDomainUpDown.Location = New System.Drawing.Point(130, 42)
        Me.InquiryMaximumWaitTimeDomainUpDown.Name = "InquiryMaximumWaitTimeDomainUpDown"
        Me.InquiryMaximumWaitTimeDomainUpDown.Size = New System.Drawing.Size(50, 21)
        Me.InquiryMaximumWaitTimeDomainUpDown.TabIndex = 3
        Me.InquiryMaximumWaitTimeDomainUpDown.Text = "20"
        '
        'InquiryFilterLabel
        '
        Me.InquiryFilterLabel.ForeColor = System.Drawing.Color.Black
        Me.InquiryFilterLabel.Location = New System.Drawing.Point(4, 72)
        Me.InquiryFilterLabel.Name = "InquiryFilterLabel"
        Me.InquiryFilterLabel.Size = New System.Drawing.Size(120, 13)
        Me.InquiryFilterLabel.TabIndex = 5
        Me.InquiryFilterLabel.Text = "Filter:"
        Me.InquiryFilterLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'InquiryFilterComboBox
        '
        Me.InquiryFilterComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.InquiryFilterComboBox.FormattingEnabled = True
        Me.InquiryFilterComboBox.Location = New System.Drawing.Point(130, 69)
        Me.InquiryFilterComboBox.Name = "InquiryFilterComboBox"
        Me.InquiryFilterComboBox.Size = New System.Drawing.Size(99, 21)
        Me.InquiryFilterComboBox.TabIndex = 6
        '
        'MaximumWaitTimeLabel
        '
        Me.MaximumWaitTimeLabel.ForeColor = System.Drawing.Color.Black
        Me.MaximumWaitTimeLabel.Location = New System.Drawing.Point(4, 44)
        Me.MaximumWaitTimeLabel.Name = "MaximumWaitTimeLabel"
        Me.MaximumWaitTimeLabel.Size = New System.Drawing.Size(120, 13)
        Me.MaximumWaitTimeLabel.TabIndex = 2
        Me.MaximumWaitTimeLabel.Text = "Inquiry Timeout: "
        Me.MaximumWaitTimeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'MaximumResponsesLabel
        '
        Me.MaximumResponsesLabel.ForeColor = System.Drawing.Color.Black
        Me.MaximumResponsesLabel.Location = New System.Drawing.Point(4, 17)
        Me.MaximumResponsesLabel.Name = "MaximumResponsesLabel"
        Me.MaximumResponsesLabel.Size = New System.Drawing.Size(120, 13)
        Me.MaximumResponsesLabel.TabIndex = 0
        Me.MaximumResponsesLabel.Text = "Maximum Responses: "
        Me.MaximumResponsesLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PairingGroupBox
        '
        Me.PairingGroupBox.Controls.Add(Me.TesterInitsPairingCheckBox)
        Me.PairingGroupBox.Controls.Add(Me.PairingPasskeyTextBox)
        Me.PairingGroupBox.Controls.Add(Me.PairingPasskeyLengthTextBox)
        Me.PairingGroupBox.Controls.Add(Me.PasskeyLabel)
        Me.PairingGroupBox.Controls.Add(Me.PasskeyLengthLabel)
        Me.PairingGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.PairingGroupBox.Location = New System.Drawing.Point(261, 108)
        Me.PairingGroupBox.Name = "PairingGroupBox"
        Me.PairingGroupBox.Size = New System.Drawing.Size(218, 100)
        Me.PairingGroupBox.TabIndex = 2
        Me.PairingGroupBox.TabStop = False
        Me.PairingGroupBox.Text = "Pairing"
        '
        'TesterInitsPairingCheckBox
        '
        Me.TesterInitsPairingCheckBox.AutoSize = True
        Me.TesterInitsPairingCheckBox.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TesterInitsPairingCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TesterInitsPairingCheckBox.Location = New System.Drawing.Point(6, 16)
        Me.TesterInitsPairingCheckBox.Name = "TesterInitsPairingCheckBox"
        Me.TesterInitsPairingCheckBox.Size = New System.Drawing.Size(108, 17)
        Me.TesterInitsPairingCheckBox.TabIndex = 5
        Me.TesterInitsPairingCheckBox.Text = "Test Set Initiates"
        Me.TesterInitsPairingCheckBox.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TesterInitsPairingCheckBox.UseVisualStyleBackColor = True
        '
        'PairingPasskeyTextBox
        '
        Me.PairingPasskeyTextBox.Enabled = False
        Me.PairingPasskeyTextBox.Location = New System.Drawing.Point(101, 69)
        Me.PairingPasskeyTextBox.Name = "PairingPasskeyTextBox"
        Me.PairingPasskeyTextBox.Size = New System.Drawing.Size(106, 21)
        Me.PairingPasskeyTextBox.TabIndex = 3
        Me.PairingPasskeyTextBox.Text = "0000"
        '
        'PairingPasskeyLengthTextBox
        '
        Me.PairingPasskeyLengthTextBox.Enabled = False
        Me.PairingPasskeyLengthTextBox.Location = New System.Drawing.Point(101, 41)
        Me.PairingPasskeyLengthTextBox.Name = "PairingPasskeyLengthTextBox"
        Me.PairingPasskeyLengthTextBox.Size = New System.Drawing.Size(41, 21)
        Me.PairingPasskeyLengthTextBox.TabIndex = 1
        Me.PairingPasskeyLengthTextBox.Text = "4"
        '
        'PasskeyLabel
        '
        Me.PasskeyLabel.Enabled = False
        Me.PasskeyLabel.ForeColor = System.Drawing.Color.Black
        Me.PasskeyLabel.Location = New System.Drawing.Point(9, 72)
        Me.PasskeyLabel.Name = "PasskeyLabel"
        Me.PasskeyLabel.Size = New System.Drawing.Size(86, 13)
        Me.PasskeyLabel.TabIndex = 2
        Me.PasskeyLabel.Text = "Passkey:"
        Me.PasskeyLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PasskeyLengthLabel
        '
        Me.PasskeyLengthLabel.AutoSize = True
        Me.PasskeyLengthLabel.Enabled = False
        Me.PasskeyLengthLabel.ForeColor = System.Drawing.Color.Black
        Me.PasskeyLengthLabel.Location = New System.Drawing.Point(10, 44)
        Me.PasskeyLengthLabel.Name = "PasskeyLengthLabel"
        Me.PasskeyLengthLabel.Size = New System.Drawing.Size(86, 13)
        Me.PasskeyLengthLabel.TabIndex = 0
        Me.PasskeyLengthLabel.Text = "Passkey Length:"
        Me.PasskeyLengthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ConnectionTimeoutGroupBox
        '
        Me.ConnectionTimeoutGroupBox.Controls.Add(Me.ConnectionTimeoutUnitsLabel)
        Me.ConnectionTimeoutGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.ConnectionTimeoutGroupBox.Location = New System.Drawing.Point(136, 214)
        Me.ConnectionTimeoutGroupBox.Name = "ConnectionTimeoutGroupBox"
        Me.ConnectionTimeoutGroupBox.Size = New System.Drawing.Size(119, 68)
        Me.ConnectionTimeoutGroupBox.TabIndex = 4
        Me.ConnectionTimeoutGroupBox.TabStop = False
        Me.ConnectionTimeoutGroupBox.Text = "Connection Timeout"
        '
        'ConnectionTimeoutUnitsLabel
        '
        Me.ConnectionTimeoutUnitsLabel.AutoSize = True
        Me.ConnectionTimeoutUnitsLabel.ForeColor = System.Drawing.Color.Black
        Me.ConnectionTimeoutUnitsLabel.Location = New System.Drawing.Point(34, 31)
        Me.ConnectionTimeoutUnitsLabel.Name = "ConnectionTimeoutUnitsLabel"
        Me.ConnectionTimeoutUnitsLabel.Size = New System.Drawing.Size(64, 13)
        Me.ConnectionTimeoutUnitsLabel.TabIndex = 0
        Me.ConnectionTimeoutUnitsLabel.Text = "20 seconds "
        '
        'PagingTimeoutGroupBox
        '
        Me.PagingTimeoutGroupBox.Controls.Add(Me.PagingTimeoutUnitsLabel)
        Me.PagingTimeoutGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.PagingTimeoutGroupBox.Location = New System.Drawing.Point(12, 214)
        Me.PagingTimeoutGroupBox.Name = "PagingTimeoutGroupBox"
        Me.PagingTimeoutGroupBox.Size = New System.Drawing.Size(119, 68)
        Me.PagingTimeoutGroupBox.TabIndex = 5
        Me.PagingTimeoutGroupBox.TabStop = False
        Me.PagingTimeoutGroupBox.Text = "Paging Timeout"
        '
        'PagingTimeoutUnitsLabel
        '
        Me.PagingTimeoutUnitsLabel.AutoSize = True
        Me.PagingTimeoutUnitsLabel.ForeColor = System.Drawing.Color.Black
        Me.PagingTimeoutUnitsLabel.Location = New System.Drawing.Point(34, 31)
        Me.PagingTimeoutUnitsLabel.Name = "PagingTimeoutUnitsLabel"
        Me.PagingTimeoutUnitsLabel.Size = New System.Drawing.Size(58, 13)
        Me.PagingTimeoutUnitsLabel.TabIndex = 0
        Me.PagingTimeoutUnitsLabel.Text = "5 seconds "
        '
        'CancelButton
        '
        Me.CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton.Location = New System.Drawing.Point(402, 309)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(77, 22)
        Me.CancelButton.TabIndex = 8
        Me.CancelButton.Text = "Cancel"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'OKButton
        '
        Me.OKButton.Location = New System.Drawing.Point(319, 310)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(77, 22)
        Me.OKButton.TabIndex = 7
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'BluetoothPowerLevelGroupBox
        '
        Me.BluetoothPowerLevelGroupBox.Controls.Add(Me.BlueToothPowerLevelCableConnectionRadioButton)
        Me.BluetoothPowerLevelGroupBox.Controls.Add(Me.BlueToothPowerLevelOverAirRadioButton)
        Me.BluetoothPowerLevelGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.BluetoothPowerLevelGroupBox.Location = New System.Drawing.Point(261, 214)
        Me.BluetoothPowerLevelGroupBox.Name = "BluetoothPowerLevelGroupBox"
        Me.BluetoothPowerLevelGroupBox.Size = New System.Drawing.Size(218, 68)
        Me.BluetoothPowerLevelGroupBox.TabIndex = 6
        Me.BluetoothPowerLevelGroupBox.TabStop = False
        Me.BluetoothPowerLevelGroupBox.Text = "RF Connection Path"
        '
        'BlueToothPowerLevelCableConnectionRadioButton
        '
        Me.BlueToothPowerLevelCableConnectionRadioButton.AutoSize = True
        Me.BlueToothPowerLevelCableConnectionRadioButton.ForeColor = System.Drawing.Color.Black
        Me.BlueToothPowerLevelCableConnectionRadioButton.Location = New System.Drawing.Point(12, 40)
        Me.BlueToothPowerLevelCableConnectionRadioButton.Name = "BlueToothPowerLevelCableConnectionRadioButton"
        Me.BlueToothPowerLevelCableConnectionRadioButton.Size = New System.Drawing.Size(109, 17)
        Me.BlueToothPowerLevelCableConnectionRadioButton.TabIndex = 1
        Me.BlueToothPowerLevelCableConnectionRadioButton.Text = "Cable Connection"
        Me.BlueToothPowerLevelCableConnectionRadioButton.UseVisualStyleBackColor = True
        '
        'BlueToothPowerLevelOverAirRadioButton
        '
        Me.BlueToothPowerLevelOverAirRadioButton.AutoSize = True
        Me.BlueToothPowerLevelOverAirRadioButton.Checked = True
        Me.BlueToothPowerLevelOverAirRadioButton.ForeColor = System.Drawing.Color.Black
        Me.BlueToothPowerLevelOverAirRadioButton.Location = New System.Drawing.Point(12, 16)
        Me.BlueToothPowerLevelOverAirRadioButton.Name = "BlueToothPowerLevelOverAirRadioButton"
        Me.BlueToothPowerLevelOverAirRadioButton.Size = New System.Drawing.Size(65, 17)
        Me.BlueToothPowerLevelOverAirRadioButton.TabIndex = 0
        Me.BlueToothPowerLevelOverAirRadioButton.TabStop = True
        Me.BlueToothPowerLevelOverAirRadioButton.Text = "Over Air"
        Me.BlueToothPowerLevelOverAirRadioButton.UseVisualStyleBackColor = True
        '
        'ConnectionControlGroupBox
        '
        Me.ConnectionControlGroupBox.Controls.Add(Me.AllowDutInitConnectCheckBox)
        Me.ConnectionControlGroupBox.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ConnectionControlGroupBox.Location = New System.Drawing.Point(12, 288)
        Me.ConnectionControlGroupBox.Name = "ConnectionControlGroupBox"
        Me.ConnectionControlGroupBox.Size = New System.Drawing.Size(244, 44)
        Me.ConnectionControlGroupBox.TabIndex = 3
        Me.ConnectionControlGroupBox.TabStop = False
        Me.ConnectionControlGroupBox.Text = "Connection Control"
        '
        'AllowDutInitConnectCheckBox
        '
        Me.AllowDutInitConnectCheckBox.AutoSize = True
        Me.AllowDutInitConnectCheckBox.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.AllowDutInitConnectCheckBox.Checked = True
        Me.AllowDutInitConnectCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.AllowDutInitConnectCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AllowDutInitConnectCheckBox.Location = New System.Drawing.Point(12, 19)
        Me.AllowDutInitConnectCheckBox.Name = "AllowDutInitConnectCheckBox"
        Me.AllowDutInitConnectCheckBox.Size = New System.Drawing.Size(179, 17)
        Me.AllowDutInitConnectCheckBox.TabIndex = 0
        Me.AllowDutInitConnectCheckBox.Text = "Allow DUT Initiated Connections"
        Me.AllowDutInitConnectCheckBox.UseVisualStyleBackColor = True
        '
        'BluetoothConfigurationForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(494, 342)
        Me.Controls.Add(Me.ConnectionControlGroupBox)
        Me.Controls.Add(Me.BluetoothPowerLevelGroupBox)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.PagingTimeoutGroupBox)
        Me.Controls.Add(Me.ConnectionTimeoutGroupBox)
        Me.Controls.Add(Me.PairingGroupBox)
        Me.Controls.Add(Me.InquiryGroupBox)
        Me.Controls.Add(Me.AddressSourceGroupBox)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BluetoothConfigurationForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Bluetooth Connection"
        Me.AddressSourceGroupBox.ResumeLayout(False)
        Me.AddressSourceGroupBox.PerformLayout()
        Me.InquiryGroupBox.ResumeLayout(False)
        Me.InquiryGroupBox.PerformLayout()
        Me.PairingGroupBox.ResumeLayout(False)
        Me.PairingGroupBox.PerformLayout()
        Me.ConnectionTimeoutGroupBox.ResumeLayout(False)
        Me.ConnectionTimeoutGroupBox.PerformLayout()
        Me.PagingTimeoutGroupBox.ResumeLayout(False)
        Me.PagingTimeoutGroupBox.PerformLayout()
        Me.BluetoothPowerLevelGroupBox.ResumeLayout(False)
        Me.BluetoothPowerLevelGroupBox.PerformLayout()
        Me.ConnectionControlGroupBox.ResumeLayout(False)
        Me.ConnectionControlGroupBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents AddressSourceGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents InquiryPlusNameAddressSourceRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents InquiryAddressSourceRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents ManualAddressSourceRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents InquiryGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents WaitTimeUnitsLabel As System.Windows.Forms.Label
    Friend WithEvents MaximumWaitTimeLabel As System.Windows.Forms.Label
    Friend WithEvents MaximumResponsesLabel As System.Windows.Forms.Label
    Friend WithEvents BluetoothAddressLabel As System.Windows.Forms.Label
    Friend WithEvents PairingGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents InquiryFilterLabel As System.Windows.Forms.Label
    Friend WithEvents InquiryFilterComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents PairingPasskeyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PairingPasskeyLengthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PasskeyLabel As System.Windows.Forms.Label
    Friend WithEvents PasskeyLengthLabel As System.Windows.Forms.Label
    Friend WithEvents ConnectionTimeoutGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents ConnectionTimeoutUnitsLabel As System.Windows.Forms.Label
    Friend WithEvents PagingTimeoutGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents PagingTimeoutUnitsLabel As System.Windows.Forms.Label
    Friend WithEvents InquiryMaximumWaitTimeDomainUpDown As System.Windows.Forms.DomainUpDown
    Friend WithEvents InquiryMaximumResponsesDomainUpDown As System.Windows.Forms.DomainUpDown
    Friend WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents BluetoothPowerLevelGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents BlueToothPowerLevelCableConnectionRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents BlueToothPowerLevelOverAirRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents BluetoothAddressComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ConnectionControlGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents AllowDutInitConnectCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents TesterInitsPairingCheckBox As System.Windows.Forms.CheckBox
End Class
