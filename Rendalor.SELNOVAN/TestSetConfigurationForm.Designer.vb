<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TestSetConfigurationForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TestSetConfigurationForm))
        Me.InputGroupBox = New System.Windows.Forms.GroupBox()
        Me.InputOffRadioButton = New System.Windows.Forms.RadioButton()
        Me.PhantomPowerOnCheckBox = New System.Windows.Forms.CheckBox()
        Me.InputRangeGroupBox = New System.Windows.Forms.GroupBox()
        Me.ManualInputRangeInfoButton = New System.Windows.Forms.Button()
        Me.ManualInputRangeComboBox = New System.Windows.Forms.ComboBox()
        Me.ManualInputRangeRadioButton = New System.Windows.Forms.RadioButton()
        Me.AutoInputRangeRadioButton = New System.Windows.Forms.RadioButton()
        Me.LineInputSourceRadioButton = New System.Windows.Forms.RadioButton()
        Me.MicrophoneInputSourceRadioButton = New System.Windows.Forms.RadioButton()
        Me.LineInLevelGroupBox = New System.Windows.Forms.GroupBox()
        Me.LineInLevelPeakLabel = New System.Windows.Forms.Label()
        Me.LineInLevelLabel = New System.Windows.Forms.Label()
        Me.LineInLevelTextBox = New System.Windows.Forms.TextBox()
        Me.LineInLevelTrackBar = New System.Windows.Forms.TrackBar()
        Me.OutputGroupBox = New System.Windows.Forms.GroupBox()
        Me.LineOutLevelGroupBox = New System.Windows.Forms.GroupBox()
        Me.LineOutLevelPeakLabel = New System.Windows.Forms.Label()
        Me.LineOutLevelLabel = New System.Windows.Forms.Label()
        Me.LineOutLevelTextBox = New System.Windows.Forms.TextBox()
        Me.LineOutLevelTrackBar = New System.Windows.Forms.TrackBar()
        Me.SpeakerVolumeGroupBox = New System.Windows.Forms.GroupBox()
        Me.SpeakerVolumeLabel = New System.Windows.Forms.Label()
        Me.SpeakerVolumeTextBox = New System.Windows.Forms.TextBox()
        Me.SpeakerVolumeTrackBar = New System.Windows.Forms.TrackBar()
        Me.OutputOffRadioButton = New System.Windows.Forms.RadioButton()
        Me.LineOutputRadioButton = New System.Windows.Forms.RadioButton()
        Me.SpeakerOutputRadioButton = New System.Windows.Forms.RadioButton()
        Me.MonitorGroupBox = New System.Windows.Forms.GroupBox()
        Me.MonitorRxBluetoothAudioVolumeGroupBox = New System.Windows.Forms.GroupBox()
        Me.MonitorRxBluetoothAudioVolumeLabel = New System.Windows.Forms.Label()
        Me.MonitorRxBluetoothAudioVolumeTextBox = New System.Windows.Forms.TextBox()
        Me.MonitorRxBluetoothAudioVolumeTrackBar = New System.Windows.Forms.TrackBar()
        Me.MonitorTxBluetoothAudioVolumeGroupBox = New System.Windows.Forms.GroupBox()
        Me.MonitorTxBluetoothAudioVolumeLabel = New System.Windows.Forms.Label()
        Me.MonitorTxBluetoothAudioVolumeTextBox = New System.Windows.Forms.TextBox()
        Me.MonitorTxBluetoothAudioVolumeTrackBar = New System.Windows.Forms.TrackBar()
        Me.MonitorAnalogueAudioOutputVolumeGroupBox = New System.Windows.Forms.GroupBox()
        Me.MonitorAnalogueAudioOutputVolumeLabel = New System.Windows.Forms.Label()
        Me.MonitorAnalogueAudioOutputVolumeTextBox = New System.Windows.Forms.TextBox()
        Me.MonitorAnalogueAudioOutputVolumeTrackBar = New System.Windows.Forms.TrackBar()
        Me.MonitorSourceTransmittedBluetoothAudioRadioButton = New System.Windows.Forms.RadioButton()
        Me.MonitorSourceReceivedBluetoothAudioRadioButton = New System.Windows.Forms.RadioButton()
        Me.MonitorAnalogueAudioInputVolumeGroupBox = New System.Windows.Forms.GroupBox()
        Me.MonitorAnalogueAudioInputVolumeLabel = New System.Windows.Forms.Label()
        Me.MonitorAnalogueAudioInputVolumeTextBox = New System.Windows.Forms.TextBox()
        Me.MonitorAnalogueAudioInputVolumeTrackBar = New System.Windows.Forms.TrackBar()
        Me.MonitorSourceAnalogueOutputRadioButton = New System.Windows.Forms.RadioButton()
        Me.MonitorSourceAnalogueInputRadioButton = New System.Windows.Forms.RadioButton()
        Me.MonitorSourceOffRadioButton = New System.Windows.Forms.RadioButton()
        Me.CalibrationGroupBox = New System.Windows.Forms.GroupBox()
        Me.ApplyMicrophoneCorrectionCheckBox = New System.Windows.Forms.CheckBox()
        Me.ApplySpeakerCorrectionCheckBox = New System.Windows.Forms.CheckBox()
        Me.CalibrateMicrophoneButton = New System.Windows.Forms.Button()
        Me.CalibrateSpeakerButton = New System.Windows.Forms.Button()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.AnalogueAudioTypeGroupBox = New System.Windows.Forms.GroupBox()
        Me.MonoOneSpeakerAudioTypeRadioButton = New System.Windows.Forms.RadioButton()
        Me.StereoAudioTypeRadioButton = New System.Windows.Forms.RadioButton()
        Me.MonoTwoSpeakerAudioTypeRadioButton = New System.Windows.Forms.RadioButton()
        Me.BluetoothDigitalOutputGroupBox = New System.Windows.Forms.GroupBox()
        Me.BluetoothDigitalOutputPeakLevelGroupBox = New System.Windows.Forms.GroupBox()
        Me.BluetoothDigitalPeakLevelTextBox = New System.Windows.Forms.TextBox()
        Me.BluetoothDigitalPeakLevelLabel = New System.Windows.Forms.Label()
        Me.BluetoothDigitalOutputPeakLevelTrackBar = New System.Windows.Forms.TrackBar()
        Me.InputGroupBox.SuspendLayout()
        Me.InputRangeGroupBox.SuspendLayout()
        Me.LineInLevelGroupBox.SuspendLayout()
        CType(Me.LineInLevelTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.OutputGroupBox.SuspendLayout()
        Me.LineOutLevelGroupBox.SuspendLayout()
        CType(Me.LineOutLevelTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SpeakerVolumeGroupBox.SuspendLayout()
        CType(Me.SpeakerVolumeTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MonitorGroupBox.SuspendLayout()
        Me.MonitorRxBluetoothAudioVolumeGroupBox.SuspendLayout()
        CType(Me.MonitorRxBluetoothAudioVolumeTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MonitorTxBluetoothAudioVolumeGroupBox.SuspendLayout()
        CType(Me.MonitorTxBluetoothAudioVolumeTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MonitorAnalogueAudioOutputVolumeGroupBox.SuspendLayout()
        CType(Me.MonitorAnalogueAudioOutputVolumeTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MonitorAnalogueAudioInputVolumeGroupBox.SuspendLayout()
        CType(Me.MonitorAnalogueAudioInputVolumeTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CalibrationGroupBox.SuspendLayout()
        Me.AnalogueAudioTypeGroupBox.SuspendLayout()
        Me.BluetoothDigitalOutputGroupBox.SuspendLayout()
        Me.BluetoothDigitalOutputPeakLevelGroupBox.SuspendLayout()
        CType(Me.BluetoothDigitalOutputPeakLevelTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'InputGroupBox
        '
        Me.InputGroupBox.Controls.Add(Me.InputOffRadioButton)
        Me.InputGroupBox.Controls.Add(Me.PhantomPowerOnCheckBox)
        Me.InputGroupBox.Controls.Add(Me.InputRangeGroupBox)
        Me.InputGroupBox.Controls.Add(Me.LineInputSourceRadioButton)
        Me.InputGroupBox.Controls.Add(Me.MicrophoneInputSourceRadioButton)
        Me.InputGroupBox.Controls.Add(Me.LineInLevelGroupBox)
        Me.InputGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.InputGroupBox.Location = New System.Drawing.Point(11, 11)
        Me.InputGroupBox.Name = "InputGroupBox"
        Me.InputGroupBox.Size = New System.Drawing.Size(229, 197)
        Me.InputGroupBox.TabIndex = 0
        Me.InputGroupBox.TabStop = False
        Me.InputGroupBox.Text = "Analogue Input"
        '
        'InputOffRadioButton
        '
        Me.InputOffRadioButton.AutoSize = True
        Me.InputOffRadioButton.ForeColor = System.Drawing.Color.Black
        Me.InputOffRadioButton.Location = New System.Drawing.Point(12, 16)
        Me.InputOffRadioButton.Name = "InputOffRadioButton"
        Me.InputOffRadioButton.Size = New System.Drawing.Size(41, 17)
        Me.InputOffRadioButton.TabIndex = 0
        Me.InputOffRadioButton.Text = "Off"
        Me.InputOffRadioButton.UseVisualStyleBackColor = True
        '
        'PhantomPowerOnCheckBox
        '
        Me.PhantomPowerOnCheckBox.AutoSize = True
        Me.PhantomPowerOnCheckBox.ForeColor = System.Drawing.Color.Black
        Me.PhantomPowerOnCheckBox.Location = New System.Drawing.Point(82, 65)
        Me.PhantomPowerOnCheckBox.Name = "PhantomPowerOnCheckBox"
        Me.PhantomPowerOnCheckBox.Size = New System.Drawing.Size(118, 17)
        Me.PhantomPowerOnCheckBox.TabIndex = 3
        Me.PhantomPowerOnCheckBox.Text = "Phantom Power On"
        Me.PhantomPowerOnCheckBox.UseVisualStyleBackColor = True
        '
        'InputRangeGroupBox
        '
        Me.InputRangeGroupBox.Controls.Add(Me.ManualInputRangeInfoButton)
        Me.InputRangeGroupBox.Controls.Add(Me.ManualInputRangeComboBox)
        Me.InputRangeGroupBox.Controls.Add(Me.ManualInputRangeRadioButton)
        Me.InputRangeGroupBox.Controls.Add(Me.AutoInputRangeRadioButton)
        Me.InputRangeGroupBox.Location = New System.Drawing.Point(12, 90)
        Me.InputRangeGroupBox.Name = "InputRangeGroupBox"
        Me.InputRangeGroupBox.Size = New System.Drawing.Size(206, 72)
        Me.InputRangeGroupBox.TabIndex = 4
        Me.InputRangeGroupBox.TabStop = False
        Me.InputRangeGroupBox.Text = "Range"
        '
        'ManualInputRangeInfoButton
        '
        Me.ManualInputRangeInfoButton.Location = New System.Drawing.Point(179, 39)
        Me.ManualInputRangeInfoButton.Name = "ManualInputRangeInfoButton"
        Me.ManualInputRangeInfoButton.Size = New System.Drawing.Size(21, 21)
        Me.ManualInputRangeInfoButton.TabIndex = 3
        Me.ManualInputRangeInfoButton.UseVisualStyleBackColor = True
        '
        'ManualInputRangeComboBox
        '
        Me.ManualInputRangeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ManualInputRangeComboBox.FormattingEnabled = True
        Me.ManualInputRangeComboBox.Location = New System.Drawing.Point(70, 39)
        Me.ManualInputRangeComboBox.Name = "ManualInputRangeComboBox"
        Me.ManualInputRangeComboBox.Size = New System.Drawing.Size(104, 21)
        Me.ManualInputRangeComboBox.TabIndex = 2
        '
        'ManualInputRangeRadioButton
        '
        Me.ManualInputRangeRadioButton.AutoSize = True
        Me.ManualInputRangeRadioButton.ForeColor = System.Drawing.Color.Black
        Me.ManualInputRangeRadioButton.Location = New System.Drawing.Point(12, 40)
        Me.ManualInputRangeRadioButton.Name = "ManualInputRangeRadioButton"
        Me.ManualInputRangeRadioButton.Size = New System.Drawing.Size(59, 17)
        Me.ManualInputRangeRadioButton.TabIndex = 1
        Me.ManualInputRangeRadioButton.Text = "Manual"
        Me.ManualInputRangeRadioButton.UseVisualStyleBackColor = True
        '
        'AutoInputRangeRadioButton
        '
        Me.AutoInputRangeRadioButton.AutoSize = True
        Me.AutoInputRangeRadioButton.Checked = True
        Me.AutoInputRangeRadioButton.ForeColor = System.Drawing.Color.Black
        Me.AutoInputRangeRadioButton.Location = New System.Drawing.Point(12, 16)
        Me.AutoInputRangeRadioButton.Name = "AutoInputRangeRadioButton"
        Me.AutoInputRangeRadioButton.Size = New System.Drawing.Size(48, 17)
        Me.AutoInputRangeRadioButton.TabIndex = 0
        Me.AutoInputRangeRadioButton.TabStop = True
        Me.AutoInputRangeRadioButton.Text = "Auto"
        Me.AutoInputRangeRadioButton.UseVisualStyleBackColor = True
        '
        'LineInputSourceRadioButton
        '
        Me.LineInputSourceRadioButton.AutoSize = True
        Me.LineInputSourceRadioButton.ForeColor = System.Drawing.Color.Black
        Me.LineInputSourceRadioButton.Location = New System.Drawing.Point(12, 40)
        Me.LineInputSourceRadioButton.Name = "LineInputSourceRadioButton"
        Me.LineInputSourceRadioButton.Size = New System.Drawing.Size(44, 17)
        Me.LineInputSourceRadioButton.TabIndex = 1
        Me.LineInputSourceRadioButton.Text = "Line"
        Me.LineInputSourceRadioButton.UseVisualStyleBackColor = True
        '
        'MicrophoneInputSourceRadioButton
        '
        Me.MicrophoneInputSourceRadioButton.AutoSize = True
        Me.MicrophoneInputSourceRadioButton.Checked = True
        Me.MicrophoneInputSourceRadioButton.ForeColor = System.Drawing.Color.Black
        Me.MicrophoneInputSourceRadioButton.Location = New System.Drawing.Point(12, 64)
        Me.MicrophoneInputSourceRadioButton.Name = "MicrophoneInputSourceRadioButton"
        Me.MicrophoneInputSourceRadioButton.Size = New System.Drawing.Size(40, 17)
        Me.MicrophoneInputSourceRadioButton.TabIndex = 2
        Me.MicrophoneInputSourceRadioButton.TabStop = True
        Me.MicrophoneInputSourceRadioButton.Text = "Mic"
        Me.MicrophoneInputSourceRadioButton.UseVisualStyleBackColor = True
        '
        'LineInLevelGroupBox
        '
        Me.LineInLevelGroupBox.Controls.Add(Me.LineInLevelPeakLabel)
        Me.LineInLevelGroupBox.Controls.Add(Me.LineInLevelLabel)
        Me.LineInLevelGroupBox.Controls.Add(Me.LineInLevelTextBox)
        Me.LineInLevelGroupBox.Controls.Add(Me.LineInLevelTrackBar)
        Me.LineInLevelGroupBox.Location = New System.Drawing.Point(12, 90)
        Me.LineInLevelGroupBox.Name = "LineInLevelGroupBox"
        Me.LineInLevelGroupBox.Size = New System.Drawing.Size(206, 94)
        Me.LineInLevelGroupBox.TabIndex = 5
        Me.LineInLevelGroupBox.TabStop = False
        Me.LineInLevelGroupBox.Text = "Level"
        Me.LineInLevelGroupBox.Visible = False
        '
        'LineInLevelPeakLabel
        '
        Me.LineInLevelPeakLabel.AutoSize = True
        Me.LineInLevelPeakLabel.ForeColor = System.Drawing.Color.Black
        Me.LineInLevelPeakLabel.Location = New System.Drawing.Point(111, 66)
        Me.LineInLevelPeakLabel.Name = "LineInLevelPeakLabel"
        Me.LineInLevelPeakLabel.Size = New System.Drawing.Size(78, 13)
        Me.LineInLevelPeakLabel.TabIndex = 4
        Me.LineInLevelPeakLabel.Text = "(X.XXX V Peak)"
        '
        'LineInLevelLabel
        '
        Me.LineInLevelLabel.AutoSize = True
        Me.LineInLevelLabel.ForeColor = System.Drawing.Color.Black
        Me.LineInLevelLabel.Location = New System.Drawing.Point(68, 66)
        Me.LineInLevelLabel.Name = "LineInLevelLabel"
        Me.LineInLevelLabel.Size = New System.Drawing.Size(37, 13)
        Me.LineInLevelLabel.TabIndex = 2
        Me.LineInLevelLabel.Text = "V RMS"
        '
        'LineInLevelTextBox
        '
        Me.LineInLevelTextBox.Location = New System.Drawing.Point(16, 63)
        Me.LineInLevelTextBox.Name = "LineInLevelTextBox"
        Me.LineInLevelTextBox.Size = New System.Drawing.Size(46, 21)
        Me.LineInLevelTextBox.TabIndex = 1
        Me.LineInLevelTextBox.Text = "0"
        '
        'LineInLevelTrackBar
        '
        Me.LineInLevelTrackBar.Location = New System.Drawing.Point(6, 19)
        Me.LineInLevelTrackBar.Maximum = 2000
        Me.LineInLevelTrackBar.Minimum = 1
        Me.LineInLevelTrackBar.Name = "LineInLevelTrackBar"
        Me.LineInLevelTrackBar.Size = New System.Drawing.Size(194, 45)
        Me.LineInLevelTrackBar.TabIndex = 0
        Me.LineInLevelTrackBar.Value = 1
        '
        'OutputGroupBox
        '
        Me.OutputGroupBox.Controls.Add(Me.LineOutLevelGroupBox)
        Me.OutputGroupBox.Controls.Add(Me.SpeakerVolumeGroupBox)
        Me.OutputGroupBox.Controls.Add(Me.OutputOffRadioButton)
        Me.OutputGroupBox.Controls.Add(Me.LineOutputRadioButton)
        Me.OutputGroupBox.Controls.Add(Me.SpeakerOutputRadioButton)
        Me.OutputGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.OutputGroupBox.Location = New System.Drawing.Point(11, 215)
        Me.OutputGroupBox.Name = "OutputGroupBox"
        Me.OutputGroupBox.Size = New System.Drawing.Size(229, 197)
        Me.OutputGroupBox.TabIndex = 1
        Me.OutputGroupBox.TabStop = False
        Me.OutputGroupBox.Text = "Analogue Output"
        '
        'LineOutLevelGroupBox
        '
        Me.LineOutLevelGroupBox.Controls.Add(Me.LineOutLevelPeakLabel)
        Me.LineOutLevelGroupBox.Controls.Add(Me.LineOutLevelLabel)
        Me.LineOutLevelGroupBox.Controls.Add(Me.LineOutLevelTextBox)
        Me.LineOutLevelGroupBox.Controls.Add(Me.LineOutLevelTrackBar)
        Me.LineOutLevelGroupBox.Location = New System.Drawing.Point(12, 92)
        Me.LineOutLevelGroupBox.Name = "LineOutLevelGroupBox"
        Me.LineOutLevelGroupBox.Size = New System.Drawing.Size(206, 94)
        Me.LineOutLevelGroupBox.TabIndex = 3
        Me.LineOutLevelGroupBox.TabStop = False
        Me.LineOutLevelGroupBox.Text = "Level"
        '
        'LineOutLevelPeakLabel
        '
        Me.LineOutLevelPeakLabel.AutoSize = True
        Me.LineOutLevelPeakLabel.ForeColor = System.Drawing.Color.Black
        Me.LineOutLevelPeakLabel.Location = New System.Drawing.Point(111, 66)
        Me.LineOutLevelPeakLabel.Name = "LineOutLevelPeakLabel"
        Me.LineOutLevelPeakLabel.Size = New System.Drawing.Size(78, 13)
        Me.LineOutLevelPeakLabel.TabIndex = 3
        Me.LineOutLevelPeakLabel.Text = "(X.XXX V Peak)"
        '
        'LineOutLevelLabel
        '
        Me.LineOutLevelLabel.AutoSize = True
        Me.LineOutLevelLabel.ForeColor = System.Drawing.Color.Black
        Me.LineOutLevelLabel.Location = New System.Drawing.Point(68, 66)
        Me.LineOutLevelLabel.Name = "LineOutLevelLabel"
        Me.LineOutLevelLabel.Size = New System.Drawing.Size(37, 13)
        Me.LineOutLevelLabel.TabIndex = 2
        Me.LineOutLevelLabel.Text = "V RMS"
        '
        'LineOutLevelTextBox
        '
        Me.LineOutLevelTextBox.Location = New System.Drawing.Point(16, 63)
        Me.LineOutLevelTextBox.Name = "LineOutLevelTextBox"
        Me.LineOutLevelTextBox.Size = New System.Drawing.Size(46, 21)
        Me.LineOutLevelTextBox.TabIndex = 1
        Me.LineOutLevelTextBox.Text = "0"
        '
        'LineOutLevelTrackBar
        '
        Me.LineOutLevelTrackBar.Location = New System.Drawing.Point(6, 19)
        Me.LineOutLevelTrackBar.Maximum = 2000
        Me.LineOutLevelTrackBar.Minimum = 1
        Me.LineOutLevelTrackBar.Name = "LineOutLevelTrackBar"
        Me.LineOutLevelTrackBar.Size = New System.Drawing.Size(194, 45)
        Me.LineOutLevelTrackBar.TabIndex = 0
        Me.LineOutLevelTrackBar.Value = 1
        '
        'SpeakerVolumeGroupBox
        '
        Me.SpeakerVolumeGroupBox.Controls.Add(Me.SpeakerVolumeLabel)
        Me.SpeakerVolumeGroupBox.Controls.Add(Me.SpeakerVolumeTextBox)
        Me.SpeakerVolumeGroupBox.Controls.Add(Me.SpeakerVolumeTrackBar)
        Me.SpeakerVolumeGroupBox.Location = New System.Drawing.Point(12, 92)
        Me.SpeakerVolumeGroupBox.Name = "SpeakerVolumeGroupBox"
        Me.SpeakerVolumeGroupBox.Size = New System.Drawing.Size(206, 94)
        Me.SpeakerVolumeGroupBox.TabIndex = 5
        Me.SpeakerVolumeGroupBox.TabStop = False
        Me.SpeakerVolumeGroupBox.Text = "Level"
        '
        'SpeakerVolumeLabel
        '
        Me.SpeakerVolumeLabel.AutoSize = True
        Me.SpeakerVolumeLabel.ForeColor = System.Drawing.Color.Black
        Me.SpeakerVolumeLabel.Location = New System.Drawing.Point(68, 66)
        Me.SpeakerVolumeLabel.Name = "SpeakerVolumeLabel"
        Me.SpeakerVolumeLabel.Size = New System.Drawing.Size(37, 13)
        Me.SpeakerVolumeLabel.TabIndex = 5
        Me.SpeakerVolumeLabel.Text = "V RMS"
        '
        'SpeakerVolumeTextBox
        '
        Me.SpeakerVolumeTextBox.Location = New System.Drawing.Point(16, 63)
        Me.SpeakerVolumeTextBox.Name = "SpeakerVolumeTextBox"
        Me.SpeakerVolumeTextBox.Size = New System.Drawing.Size(46, 21)
        Me.SpeakerVolumeTextBox.TabIndex = 4
        Me.SpeakerVolumeTextBox.Text = "0"
        '
        'SpeakerVolumeTrackBar
        '
        Me.SpeakerVolumeTrackBar.Location = New System.Drawing.Point(6, 19)
        Me.SpeakerVolumeTrackBar.Maximum = 2000
        Me.SpeakerVolumeTrackBar.Minimum = 1
        Me.SpeakerVolumeTrackBar.Name = "SpeakerVolumeTrackBar"
        Me.SpeakerVolumeTrackBar.Size = New System.Drawing.Size(194, 45)
        Me.SpeakerVolumeTrackBar.TabIndex = 3
        Me.SpeakerVolumeTrackBar.Value = 1
        '
        'OutputOffRadioButton
        '
        Me.OutputOffRadioButton.AutoSize = True
        Me.OutputOffRadioButton.ForeColor = System.Drawing.Color.Black
        Me.OutputOffRadioButton.Location = New System.Drawing.Point(12, 16)
        Me.OutputOffRadioButton.Name = "OutputOffRadioButton"
        Me.OutputOffRadioButton.Size = New System.Drawing.Size(41, 17)
        Me.OutputOffRadioButton.TabIndex = 0
        Me.OutputOffRadioButton.Text = "Off"
        Me.OutputOffRadioButton.UseVisualStyleBackColor = True
        '
        'LineOutputRadioButton
        '
        Me.LineOutputRadioButton.AutoSize = True
        Me.LineOutputRadioButton.ForeColor = System.Drawing.Color.Black
        Me.LineOutputRadioButton.Location = New System.Drawing.Point(12, 40)
        Me.LineOutputRadioButton.Name = "LineOutputRadioButton"
        Me.LineOutputRadioButton.Size = New System.Drawing.Size(44, 17)
        Me.LineOutputRadioButton.TabIndex = 1
        Me.LineOutputRadioButton.Text = "Line"
        Me.LineOutputRadioButton.UseVisualStyleBackColor = True
        '
        'SpeakerOutputRadioButton
        '
        Me.SpeakerOutputRadioButton.AutoSize = True
        Me.SpeakerOutputRadioButton.Checked = True
        Me.SpeakerOutputRadioButton.ForeColor = System.Drawing.Color.Black
        Me.SpeakerOutputRadioButton.Location = New System.Drawing.Point(12, 64)
        Me.SpeakerOutputRadioButton.Name = "SpeakerOutputRadioButton"
        Me.SpeakerOutputRadioButton.Size = New System.Drawing.Size(64, 17)
        Me.SpeakerOutputRadioButton.TabIndex = 2
        Me.SpeakerOutputRadioButton.TabStop = True
        Me.SpeakerOutputRadioButton.Text = "Speaker"
        Me.SpeakerOutputRadioButton.UseVisualStyleBackColor = True
        '
        'MonitorGroupBox
        '
        Me.MonitorGroupBox.Controls.Add(Me.MonitorRxBluetoothAudioVolumeGroupBox)
        Me.MonitorGroupBox.Controls.Add(Me.MonitorTxBluetoothAudioVolumeGroupBox)
        Me.MonitorGroupBox.Controls.Add(Me.MonitorAnalogueAudioOutputVolumeGroupBox)
        Me.MonitorGroupBox.Controls.Add(Me.MonitorSourceTransmittedBluetoothAudioRadioButton)
        Me.MonitorGroupBox.Controls.Add(Me.MonitorSourceReceivedBluetoothAudioRadioButton)
        Me.MonitorGroupBox.Controls.Add(Me.MonitorAnalogueAudioInputVolumeGroupBox)
        Me.MonitorGroupBox.Controls.Add(Me.MonitorSourceAnalogueOutputRadioButton)
        Me.MonitorGroupBox.Controls.Add(Me.MonitorSourceAnalogueInputRadioButton)
        Me.MonitorGroupBox.Controls.Add(Me.MonitorSourceOffRadioButton)
        Me.MonitorGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.MonitorGroupBox.Location = New System.Drawing.Point(251, 164)
        Me.MonitorGroupBox.Name = "MonitorGroupBox"
        Me.MonitorGroupBox.Size = New System.Drawing.Size(228, 248)
        Me.MonitorGroupBox.TabIndex = 4
        Me.MonitorGroupBox.TabStop = False
        Me.MonitorGroupBox.Text = "Monitor"
        '
        'MonitorRxBluetoothAudioVolumeGroupBox
        '
        Me.MonitorRxBluetoothAudioVolumeGroupBox.Controls.Add(Me.MonitorRxBluetoothAudioVolumeLabel)
        Me.MonitorRxBluetoothAudioVolumeGroupBox.Controls.Add(Me.MonitorRxBluetoothAudioVolumeTextBox)
        Me.MonitorRxBluetoothAudioVolumeGroupBox.Controls.Add(Me.MonitorRxBluetoothAudioVolumeTrackBar)
        Me.MonitorRxBluetoothAudioVolumeGroupBox.Location = New System.Drawing.Point(12, 140)
        Me.MonitorRxBluetoothAudioVolumeGroupBox.Name = "MonitorRxBluetoothAudioVolumeGroupBox"
        Me.MonitorRxBluetoothAudioVolumeGroupBox.Size = New System.Drawing.Size(206, 94)
        Me.MonitorRxBluetoothAudioVolumeGroupBox.TabIndex = 5
        Me.MonitorRxBluetoothAudioVolumeGroupBox.TabStop = False
        Me.MonitorRxBluetoothAudioVolumeGroupBox.Text = "Level"
        '
        'MonitorRxBluetoothAudioVolumeLabel
        '
        Me.MonitorRxBluetoothAudioVolumeLabel.AutoSize = True
        Me.MonitorRxBluetoothAudioVolumeLabel.ForeColor = System.Drawing.Color.Black
        Me.MonitorRxBluetoothAudioVolumeLabel.Location = New System.Drawing.Point(68, 66)
        Me.MonitorRxBluetoothAudioVolumeLabel.Name = "MonitorRxBluetoothAudioVolumeLabel"
        Me.MonitorRxBluetoothAudioVolumeLabel.Size = New System.Drawing.Size(18, 13)
        Me.MonitorRxBluetoothAudioVolumeLabel.TabIndex = 2
        Me.MonitorRxBluetoothAudioVolumeLabel.Text = "%"
        '
        'MonitorRxBluetoothAudioVolumeTextBox
        '
        Me.MonitorRxBluetoothAudioVolumeTextBox.Location = New System.Drawing.Point(16, 63)
        Me.MonitorRxBluetoothAudioVolumeTextBox.Name = "MonitorRxBluetoothAudioVolumeTextBox"
        Me.MonitorRxBluetoothAudioVolumeTextBox.Size = New System.Drawing.Size(46, 21)
        Me.MonitorRxBluetoothAudioVolumeTextBox.TabIndex = 1
        Me.MonitorRxBluetoothAudioVolumeTextBox.Text = "0"
        '
        'MonitorRxBluetoothAudioVolumeTrackBar
        '
        Me.MonitorRxBluetoothAudioVolumeTrackBar.Location = New System.Drawing.Point(6, 19)
        Me.MonitorRxBluetoothAudioVolumeTrackBar.Maximum = 2000
        Me.MonitorRxBluetoothAudioVolumeTrackBar.Minimum = 1
        Me.MonitorRxBluetoothAudioVolumeTrackBar.Name = "MonitorRxBluetoothAudioVolumeTrackBar"
        Me.MonitorRxBluetoothAudioVolumeTrackBar.Size = New System.Drawing.Size(194, 45)
        Me.MonitorRxBluetoothAudioVolumeTrackBar.TabIndex = 0
        Me.MonitorRxBluetoothAudioVolumeTrackBar.Value = 1
        '
        'MonitorTxBluetoothAudioVolumeGroupBox
        '
        Me.MonitorTxBluetoothAudioVolumeGroupBox.Controls.Add(Me.MonitorTxBluetoothAudioVolumeLabel)
        Me.MonitorTxBluetoothAudioVolumeGroupBox.Controls.Add(Me.MonitorTxBluetoothAudioVolumeTextBox)
        Me.MonitorTxBluetoothAudioVolumeGroupBox.Controls.Add(Me.MonitorTxBluetoothAudioVolumeTrackBar)
        Me.MonitorTxBluetoothAudioVolumeGroupBox.Location = New System.Drawing.Point(12, 140)
        Me.MonitorTxBluetoothAudioVolumeGroupBox.Name = "MonitorTxBluetoothAudioVolumeGroupBox"
        Me.MonitorTxBluetoothAudioVolumeGroupBox.Size = New System.Drawing.Size(206, 94)
        Me.MonitorTxBluetoothAudioVolumeGroupBox.TabIndex = 7
        Me.MonitorTxBluetoothAudioVolumeGroupBox.TabStop = False
        Me.MonitorTxBluetoothAudioVolumeGroupBox.Text = "Level"
        '
        'MonitorTxBluetoothAudioVolumeLabel
        '
        Me.MonitorTxBluetoothAudioVolumeLabel.AutoSize = True
        Me.MonitorTxBluetoothAudioVolumeLabel.ForeColor = System.Drawing.Color.Black
        Me.MonitorTxBluetoothAudioVolumeLabel.Location = New System.Drawing.Point(68, 66)
        Me.MonitorTxBluetoothAudioVolumeLabel.Name = "MonitorTxBluetoothAudioVolumeLabel"
        Me.MonitorTxBluetoothAudioVolumeLabel.Size = New System.Drawing.Size(18, 13)
        Me.MonitorTxBluetoothAudioVolumeLabel.TabIndex = 5
        Me.MonitorTxBluetoothAudioVolumeLabel.Text = "%"
        '
        'MonitorTxBluetoothAudioVolumeTextBox
        '
        Me.MonitorTxBluetoothAudioVolumeTextBox.Location = New System.Drawing.Point(16, 63)
        Me.MonitorTxBluetoothAudioVolumeTextBox.Name = "MonitorTxBluetoothAudioVolumeTextBox"
        Me.MonitorTxBluetoothAudioVolumeTextBox.Size = New System.Drawing.Size(46, 21)
        Me.MonitorTxBluetoothAudioVolumeTextBox.TabIndex = 4
        Me.MonitorTxBluetoothAudioVolumeTextBox.Text = "0"
        '
        'MonitorTxBluetoothAudioVolumeTrackBar
        '
        Me.MonitorTxBluetoothAudioVolumeTrackBar.Location = New System.Drawing.Point(6, 19)
        Me.MonitorTxBluetoothAudioVolumeTrackBar.Maximum = 2000
        Me.MonitorTxBluetoothAudioVolumeTrackBar.Minimum = 1
        Me.MonitorTxBluetoothAudioVolumeTrackBar.Name = "MonitorTxBluetoothAudioVolumeTrackBar"
        Me.MonitorTxBluetoothAudioVolumeTrackBar.Size = New System.Drawing.Size(194, 45)
        Me.MonitorTxBluetoothAudioVolumeTrackBar.TabIndex = 3
        Me.MonitorTxBluetoothAudioVolumeTrackBar.Value = 1
        '
        'MonitorAnalogueAudioOutputVolumeGroupBox
        '
        Me.MonitorAnalogueAudioOutputVolumeGroupBox.Controls.Add(Me.MonitorAnalogueAudioOutputVolumeLabel)
        Me.MonitorAnalogueAudioOutputVolumeGroupBox.Controls.Add(Me.MonitorAnalogueAudioOutputVolumeTextBox)
        Me.MonitorAnalogueAudioOutputVolumeGroupBox.Controls.Add(Me.MonitorAnalogueAudioOutputVolumeTrackBar)
        Me.MonitorAnalogueAudioOutputVolumeGroupBox.Location = New System.Drawing.Point(12, 140)
        Me.MonitorAnalogueAudioOutputVolumeGroupBox.Name = "MonitorAnalogueAudioOutputVolumeGroupBox"
        Me.MonitorAnalogueAudioOutputVolumeGroupBox.Size = New System.Drawing.Size(206, 94)
        Me.MonitorAnalogueAudioOutputVolumeGroupBox.TabIndex = 6
        Me.MonitorAnalogueAudioOutputVolumeGroupBox.TabStop = False
        Me.MonitorAnalogueAudioOutputVolumeGroupBox.Text = "Level"
        '
        'MonitorAnalogueAudioOutputVolumeLabel
        '
        Me.MonitorAnalogueAudioOutputVolumeLabel.AutoSize = True
        Me.MonitorAnalogueAudioOutputVolumeLabel.ForeColor = System.Drawing.Color.Black
        Me.MonitorAnalogueAudioOutputVolumeLabel.Location = New System.Drawing.Point(68, 66)
        Me.MonitorAnalogueAudioOutputVolumeLabel.Name = "MonitorAnalogueAudioOutputVolumeLabel"
        Me.MonitorAnalogueAudioOutputVolumeLabel.Size = New System.Drawing.Size(18, 13)
        Me.MonitorAnalogueAudioOutputVolumeLabel.TabIndex = 5
        Me.MonitorAnalogueAudioOutputVolumeLabel.Text = "%"
        '
        'MonitorAnalogueAudioOutputVolumeTextBox
        '
        Me.MonitorAnalogueAudioOutputVolumeTextBox.Location = New System.Drawing.Point(16, 63)
        Me.MonitorAnalogueAudioOutputVolumeTextBox.Name = "MonitorAnalogueAudioOutputVolumeTextBox"
        Me.MonitorAnalogueAudioOutputVolumeTextBox.Size = New System.Drawing.Size(46, 21)
        Me.MonitorAnalogueAudioOutputVolumeTextBox.TabIndex = 4
        Me.MonitorAnalogueAudioOutputVolumeTextBox.Text = "0"
        '
        'MonitorAnalogueAudioOutputVolumeTrackBar
        '
        Me.MonitorAnalogueAudioOutputVolumeTrackBar.Location = New System.Drawing.Point(6, 19)
        Me.MonitorAnalogueAudioOutputVolumeTrackBar.Maximum = 2000
        Me.MonitorAnalogueAudioOutputVolumeTrackBar.Minimum = 1
        Me.MonitorAnalogueAudioOutputVolumeTrackBar.Name = "MonitorAnalogueAudioOutputVolumeTrackBar"
        Me.MonitorAnalogueAudioOutputVolumeTrackBar.Size = New System.Drawing.Size(194, 45)
        Me.MonitorAnalogueAudioOutputVolumeTrackBar.TabIndex = 3
        Me.MonitorAnalogueAudioOutputVolumeTrackBar.Value = 1
        '
        'MonitorSourceTransmittedBluetoothAudioRadioButton
        '
        Me.MonitorSourceTransmittedBluetoothAudioRadioButton.AutoSize = True
        Me.MonitorSourceTransmittedBluetoothAudioRadioButton.ForeColor = System.Drawing.Color.Black
        Me.MonitorSourceTransmittedBluetoothAudioRadioButton.Location = New System.Drawing.Point(12, 112)
        Me.MonitorSourceTransmittedBluetoothAudioRadioButton.Name = "MonitorSourceTransmittedBluetoothAudioRadioButton"
        Me.MonitorSourceTransmittedBluetoothAudioRadioButton.Size = New System.Drawing.Size(161, 17)
        Me.MonitorSourceTransmittedBluetoothAudioRadioButton.TabIndex = 4
        Me.MonitorSourceTransmittedBluetoothAudioRadioButton.Text = "Transmitted Bluetooth Audio"
        Me.MonitorSourceTransmittedBluetoothAudioRadioButton.UseVisualStyleBackColor = True
        '
        'MonitorSourceReceivedBluetoothAudioRadioButton
        '
        Me.MonitorSourceReceivedBluetoothAudioRadioButton.AutoSize = True
        Me.MonitorSourceReceivedBluetoothAudioRadioButton.ForeColor = System.Drawing.Color.Black
        Me.MonitorSourceReceivedBluetoothAudioRadioButton.Location = New System.Drawing.Point(12, 88)
        Me.MonitorSourceReceivedBluetoothAudioRadioButton.Name = "MonitorSourceReceivedBluetoothAudioRadioButton"
        Me.MonitorSourceReceivedBluetoothAudioRadioButton.Size = New System.Drawing.Size(148, 17)
        Me.MonitorSourceReceivedBluetoothAudioRadioButton.TabIndex = 3
        Me.MonitorSourceReceivedBluetoothAudioRadioButton.Text = "Received Bluetooth Audio"
        Me.MonitorSourceReceivedBluetoothAudioRadioButton.UseVisualStyleBackColor = True
        '
        'MonitorAnalogueAudioInputVolumeGroupBox
        '
        Me.MonitorAnalogueAudioInputVolumeGroupBox.Controls.Add(Me.MonitorAnalogueAudioInputVolumeLabel)
        Me.MonitorAnalogueAudioInputVolumeGroupBox.Controls.Add(Me.MonitorAnalogueAudioInputVolumeTextBox)
        Me.MonitorAnalogueAudioInputVolumeGroupBox.Controls.Add(Me.MonitorAnalogueAudioInputVolumeTrackBar)
        Me.MonitorAnalogueAudioInputVolumeGroupBox.Location = New System.Drawing.Point(12, 140)
        Me.MonitorAnalogueAudioInputVolumeGroupBox.Name = "MonitorAnalogueAudioInputVolumeGroupBox"
        Me.MonitorAnalogueAudioInputVolumeGroupBox.Size = New System.Drawing.Size(206, 94)
        Me.MonitorAnalogueAudioInputVolumeGroupBox.TabIndex = 5
        Me.MonitorAnalogueAudioInputVolumeGroupBox.TabStop = False
        Me.MonitorAnalogueAudioInputVolumeGroupBox.Text = "Level"
        '
        'MonitorAnalogueAudioInputVolumeLabel
        '
        Me.MonitorAnalogueAudioInputVolumeLabel.AutoSize = True
        Me.MonitorAnalogueAudioInputVolumeLabel.ForeColor = System.Drawing.Color.Black
        Me.MonitorAnalogueAudioInputVolumeLabel.Location = New System.Drawing.Point(68, 66)
        Me.MonitorAnalogueAudioInputVolumeLabel.Name = "MonitorAnalogueAudioInputVolumeLabel"
        Me.MonitorAnalogueAudioInputVolumeLabel.Size = New System.Drawing.Size(18, 13)
        Me.MonitorAnalogueAudioInputVolumeLabel.TabIndex = 5
        Me.MonitorAnalogueAudioInputVolumeLabel.Text = "%"
        '
        'MonitorAnalogueAudioInputVolumeTextBox
        '
        Me.MonitorAnalogueAudioInputVolumeTextBox.Location = New System.Drawing.Point(16, 63)
        Me.MonitorAnalogueAudioInputVolumeTextBox.Name = "MonitorAnalogueAudioInputVolumeTextBox"
        Me.MonitorAnalogueAudioInputVolumeTextBox.Size = New System.Drawing.Size(46, 21)
        Me.MonitorAnalogueAudioInputVolumeTextBox.TabIndex = 4
        Me.MonitorAnalogueAudioInputVolumeTextBox.Text = "0"
        '
        'MonitorAnalogueAudioInputVolumeTrackBar
        '
        Me.MonitorAnalogueAudioInputVolumeTrackBar.Location = New System.Drawing.Point(6, 19)
        Me.MonitorAnalogueAudioInputVolumeTrackBar.Maximum = 2000
        Me.MonitorAnalogueAudioInputVolumeTrackBar.Minimum = 1
        Me.MonitorAnalogueAudioInputVolumeTrackBar.Name = "MonitorAnalogueAudioInputVolumeTrackBar"
        Me.MonitorAnalogueAudioInputVolumeTrackBar.Size = New System.Drawing.Size(194, 45)
        Me.MonitorAnalogueAudioInputVolumeTrackBar.TabIndex = 3
        Me.MonitorAnalogueAudioInputVolumeTrackBar.Value = 1
        '
        'MonitorSourceAnalogueOutputRadioButton
        '
        Me.MonitorSourceAnalogueOutputRadioButton.AutoSize = True
        Me.MonitorSourceAnalogueOutputRadioButton.ForeColor = System.Drawing.Color.Black
        Me.MonitorSourceAnalogueOutputRadioButton.Location = New System.Drawing.Point(12, 64)
        Me.MonitorSourceAnalogueOutputRadioButton.Name = "MonitorSourceAnalogueOutputRadioButton"
        Me.MonitorSourceAnalogueOutputRadioButton.Size = New System.Drawing.Size(137, 17)
        Me.MonitorSourceAnalogueOutputRadioButton.TabIndex = 2
        Me.MonitorSourceAnalogueOutputRadioButton.Text = "Analogue Audio Output"
        Me.MonitorSourceAnalogueOutputRadioButton.UseVisualStyleBackColor = True
        '
        'MonitorSourceAnalogueInputRadioButton
        '
        Me.MonitorSourceAnalogueInputRadioButton.AutoSize = True
        Me.MonitorSourceAnalogueInputRadioButton.ForeColor = System.Drawing.Color.Black
        Me.MonitorSourceAnalogueInputRadioButton.Location = New System.Drawing.Point(12, 40)
        Me.MonitorSourceAnalogueInputRadioButton.Name = "MonitorSourceAnalogueInputRadioButton"
        Me.MonitorSourceAnalogueInputRadioButton.Size = New System.Drawing.Size(129, 17)
        Me.MonitorSourceAnalogueInputRadioButton.TabIndex = 1
        Me.MonitorSourceAnalogueInputRadioButton.Text = "Analogue Audio Input"
        Me.MonitorSourceAnalogueInputRadioButton.UseVisualStyleBackColor = True
        '
        'MonitorSourceOffRadioButton
        '
        Me.MonitorSourceOffRadioButton.AutoSize = True
        Me.MonitorSourceOffRadioButton.Checked = True
        Me.MonitorSourceOffRadioButton.ForeColor = System.Drawing.Color.Black
        Me.MonitorSourceOffRadioButton.Location = New System.Drawing.Point(12, 16)
        Me.MonitorSourceOffRadioButton.Name = "MonitorSourceOffRadioButton"
        Me.MonitorSourceOffRadioButton.Size = New System.Drawing.Size(41, 17)
        Me.MonitorSourceOffRadioButton.TabIndex = 0
        Me.MonitorSourceOffRadioButton.TabStop = True
        Me.MonitorSourceOffRadioButton.Text = "Off"
        Me.MonitorSourceOffRadioButton.UseVisualStyleBackColor = True
        '
        'CalibrationGroupBox
        '
        Me.CalibrationGroupBox.Controls.Add(Me.ApplyMicrophoneCorrectionCheckBox)
        Me.CalibrationGroupBox.Controls.Add(Me.ApplySpeakerCorrectionCheckBox)
        Me.CalibrationGroupBox.Controls.Add(Me.CalibrateMicrophoneButton)
        Me.CalibrationGroupBox.Controls.Add(Me.CalibrateSpeakerButton)
        Me.CalibrationGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.CalibrationGroupBox.Location = New System.Drawing.Point(251, 418)
        Me.CalibrationGroupBox.Name = "CalibrationGroupBox"
        Me.CalibrationGroupBox.Size = New System.Drawing.Size(228, 147)
        Me.CalibrationGroupBox.TabIndex = 5
        Me.CalibrationGroupBox.TabStop = False
        Me.CalibrationGroupBox.Text = "Calibration"
        '
        'ApplyMicrophoneCorrectionCheckBox
        '
        Me.ApplyMicrophoneCorrectionCheckBox.AutoSize = True
        Me.ApplyMicrophoneCorrectionCheckBox.ForeColor = System.Drawing.Color.Black
        Me.ApplyMicrophoneCorrectionCheckBox.Location = New System.Drawing.Point(12, 86)
        Me.ApplyMicrophoneCorrectionCheckBox.Name = "ApplyMicrophoneCorrectionCheckBox"
        Me.ApplyMicrophoneCorrectionCheckBox.Size = New System.Drawing.Size(164, 17)
        Me.ApplyMicrophoneCorrectionCheckBox.TabIndex = 2
        Me.ApplyMicrophoneCorrectionCheckBox.Text = "Apply Microphone Correction"
        Me.ApplyMicrophoneCorrectionCheckBox.UseVisualStyleBackColor = True
        '
        'ApplySpeakerCorrectionCheckBox
        '
        Me.ApplySpeakerCorrectionCheckBox.AutoSize = True
        Me.ApplySpeakerCorrectionCheckBox.ForeColor = System.Drawing.Color.Black
        Me.ApplySpeakerCorrectionCheckBox.Location = New System.Drawing.Point(12, 19)
        Me.ApplySpeakerCorrectionCheckBox.Name = "ApplySpeakerCorrectionCheckBox"
        Me.ApplySpeakerCorrectionCheckBox.Size = New System.Drawing.Size(148, 17)
        Me.ApplySpeakerCorrectionCheckBox.TabIndex = 0
        Me.ApplySpeakerCorrectionCheckBox.Text = "Apply Speaker Correction"
        Me.ApplySpeakerCorrectionCheckBox.UseVisualStyleBackColor = True
        '
        'CalibrateMicrophoneButton
        '
        Me.CalibrateMicrophoneButton.ForeColor = System.Drawing.Color.Black
        Me.CalibrateMicrophoneButton.Location = New System.Drawing.Point(12, 110)
        Me.CalibrateMicrophoneButton.Name = "CalibrateMicrophoneButton"
        Me.CalibrateMicrophoneButton.Size = New System.Drawing.Size(146, 22)
        Me.CalibrateMicrophoneButton.TabIndex = 3
        Me.CalibrateMicrophoneButton.Text = "Microphone Calibration"
        Me.CalibrateMicrophoneButton.UseVisualStyleBackColor = True
        '
        'CalibrateSpeakerButton
        '
        Me.CalibrateSpeakerButton.ForeColor = System.Drawing.Color.Black
        Me.CalibrateSpeakerButton.Location = New System.Drawing.Point(12, 43)
        Me.CalibrateSpeakerButton.Name = "CalibrateSpeakerButton"
        Me.CalibrateSpeakerButton.Size = New System.Drawing.Size(146, 22)
        Me.CalibrateSpeakerButton.TabIndex = 1
        Me.CalibrateSpeakerButton.Text = "Speaker Calibration"
        Me.CalibrateSpeakerButton.UseVisualStyleBackColor = True
        '
        'CancelButton
        '
        Me.CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton.Location = New System.Drawing.Point(402, 571)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(77, 22)
        Me.CancelButton.TabIndex = 7
        Me.CancelButton.Text = "Cancel"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'OKButton
        '
        Me.OKButton.Location = New System.Drawing.Point(318, 571)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(77, 22)
        Me.OKButton.TabIndex = 6
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'AnalogueAudioTypeGroupBox
        '
        Me.AnalogueAudioTypeGroupBox.Controls.Add(Me.MonoOneSpeakerAudioTypeRadioButton)
        Me.AnalogueAudioTypeGroupBox.Controls.Add(Me.StereoAudioTypeRadioButton)
        Me.AnalogueAudioTypeGroupBox.Controls.Add(Me.MonoTwoSpeakerAudioTypeRadioButton)
        Me.AnalogueAudioTypeGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.AnalogueAudioTypeGroupBox.Location = New System.Drawing.Point(11, 418)
        Me.AnalogueAudioTypeGroupBox.Name = "AnalogueAudioTypeGroupBox"
        Me.AnalogueAudioTypeGroupBox.Size = New System.Drawing.Size(229, 90)
        Me.AnalogueAudioTypeGroupBox.TabIndex = 2
        Me.AnalogueAudioTypeGroupBox.TabStop = False
        Me.AnalogueAudioTypeGroupBox.Text = "Analogue Type"
        '
        'MonoOneSpeakerAudioTypeRadioButton
        '
        Me.MonoOneSpeakerAudioTypeRadioButton.AutoSize = True
        Me.MonoOneSpeakerAudioTypeRadioButton.Checked = True
        Me.MonoOneSpeakerAudioTypeRadioButton.ForeColor = System.Drawing.Color.Black
        Me.MonoOneSpeakerAudioTypeRadioButton.Location = New System.Drawing.Point(12, 16)
        Me.MonoOneSpeakerAudioTypeRadioButton.Name = "MonoOneSpeakerAudioTypeRadioButton"
        Me.MonoOneSpeakerAudioTypeRadioButton.Size = New System.Drawing.Size(126, 17)
        Me.MonoOneSpeakerAudioTypeRadioButton.TabIndex = 0
        Me.MonoOneSpeakerAudioTypeRadioButton.TabStop = True
        Me.MonoOneSpeakerAudioTypeRadioButton.Text = "Mono (One speaker) "
        Me.MonoOneSpeakerAudioTypeRadioButton.UseVisualStyleBackColor = True
        '
        'StereoAudioTypeRadioButton
        '
        Me.StereoAudioTypeRadioButton.AutoSize = True
        Me.StereoAudioTypeRadioButton.ForeColor = System.Drawing.Color.Black
        Me.StereoAudioTypeRadioButton.Location = New System.Drawing.Point(12, 64)
        Me.StereoAudioTypeRadioButton.Name = "StereoAudioTypeRadioButton"
        Me.StereoAudioTypeRadioButton.Size = New System.Drawing.Size(57, 17)
        Me.StereoAudioTypeRadioButton.TabIndex = 2
        Me.StereoAudioTypeRadioButton.Text = "Stereo"
        Me.StereoAudioTypeRadioButton.UseVisualStyleBackColor = True
        '
        'MonoTwoSpeakerAudioTypeRadioButton
        '
        Me.MonoTwoSpeakerAudioTypeRadioButton.AutoSize = True
        Me.MonoTwoSpeakerAudioTypeRadioButton.ForeColor = System.Drawing.Color.Black
        Me.MonoTwoSpeakerAudioTypeRadioButton.Location = New System.Drawing.Point(12, 40)
        Me.MonoTwoSpeakerAudioTypeRadioButton.Name = "MonoTwoSpeakerAudioTypeRadioButton"
        Me.MonoTwoSpeakerAudioTypeRadioButton.Size = New System.Drawing.Size(128, 17)
        Me.MonoTwoSpeakerAudioTypeRadioButton.TabIndex = 1
        Me.MonoTwoSpeakerAudioTypeRadioButton.Text = "Mono (Two speakers)"
        Me.MonoTwoSpeakerAudioTypeRadioButton.UseVisualStyleBackColor = True
        '
        'BluetoothDigitalOutputGroupBox
        '
        Me.BluetoothDigitalOutputGroupBox.Controls.Add(Me.BluetoothDigitalOutputPeakLevelGroupBox)
        Me.BluetoothDigitalOutputGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.BluetoothDigitalOutputGroupBox.Location = New System.Drawing.Point(251, 12)
        Me.BluetoothDigitalOutputGroupBox.Name = "BluetoothDigitalOutputGroupBox"
        Me.BluetoothDigitalOutputGroupBox.Size = New System.Drawing.Size(229, 145)
        Me.BluetoothDigitalOutputGroupBox.TabIndex = 3
        Me.BluetoothDigitalOutputGroupBox.TabStop = False
        Me.BluetoothDigitalOutputGroupBox.Text = "Bluetooth Digital Output"
        '
        'BluetoothDigitalOutputPeakLevelGroupBox
        '
        Me.BluetoothDigitalOutputPeakLevelGroupBox.Controls.Add(Me.BluetoothDigitalPeakLevelTextBox)
        Me.BluetoothDigitalOutputPeakLevelGroupBox.Controls.Add(Me.BluetoothDigitalPeakLevelLabel)
        Me.BluetoothDigitalOutputPeakLevelGroupBox.Controls.Add(Me.BluetoothDigitalOutputPeakLevelTrackBar)
        Me.BluetoothDigitalOutputPeakLevelGroupBox.Location = New System.Drawing.Point(12, 15)
        Me.BluetoothDigitalOutputPeakLevelGroupBox.Name = "BluetoothDigitalOutputPeakLevelGroupBox"
        Me.BluetoothDigitalOutputPeakLevelGroupBox.Size = New System.Drawing.Size(206, 94)
        Me.BluetoothDigitalOutputPeakLevelGroupBox.TabIndex = 3
        Me.BluetoothDigitalOutputPeakLevelGroupBox.TabStop = False
        Me.BluetoothDigitalOutputPeakLevelGroupBox.Text = "Level"
        '
        'BluetoothDigitalPeakLevelTextBox
        '
        Me.BluetoothDigitalPeakLevelTextBox.Location = New System.Drawing.Point(16, 63)
        Me.BluetoothDigitalPeakLevelTextBox.Name = "BluetoothDigitalPeakLevelTextBox"
        Me.BluetoothDigitalPeakLevelTextBox.Size = New System.Drawing.Size(46, 21)
        Me.BluetoothDigitalPeakLevelTextBox.TabIndex = 1
        Me.BluetoothDigitalPeakLevelTextBox.Text = "0"
        '
        'BluetoothDigitalPeakLevelLabel
        '
        Me.BluetoothDigitalPeakLevelLabel.AutoSize = True
        Me.BluetoothDigitalPeakLevelLabel.ForeColor = System.Drawing.Color.Black
        Me.BluetoothDigitalPeakLevelLabel.Location = New System.Drawing.Point(68, 66)
        Me.BluetoothDigitalPeakLevelLabel.Name = "BluetoothDigitalPeakLevelLabel"
        Me.BluetoothDigitalPeakLevelLabel.Size = New System.Drawing.Size(57, 13)
        Me.BluetoothDigitalPeakLevelLabel.TabIndex = 2
        Me.BluetoothDigitalPeakLevelLabel.Text = "dBFS Peak"
        '
        'BluetoothDigitalOutputPeakLevelTrackBar
        '
        Me.BluetoothDigitalOutputPeakLevelTrackBar.Location = New System.Drawing.Point(6, 19)
        Me.BluetoothDigitalOutputPeakLevelTrackBar.Maximum = 0
        Me.BluetoothDigitalOutputPeakLevelTrackBar.Minimum = -40
        Me.BluetoothDigitalOutputPeakLevelTrackBar.Name = "BluetoothDigitalOutputPeakLevelTrackBar"
        Me.BluetoothDigitalOutputPeakLevelTrackBar.Size = New System.Drawing.Size(194, 45)
        Me.BluetoothDigitalOutputPeakLevelTrackBar.TabIndex = 0
        '
        'TestSetConfigurationForm
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(489, 604)
        Me.Controls.Add(Me.BluetoothDigitalOutputGroupBox)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.CalibrationGroupBox)
        Me.Controls.Add(Me.AnalogueAudioTypeGroupBox)
        Me.Controls.Add(Me.MonitorGroupBox)
        Me.Controls.Add(Me.OutputGroupBox)
        Me.Controls.Add(Me.InputGroupBox)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TestSetConfigurationForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "MT8855A - "
        Me.InputGroupBox.ResumeLayout(False)
        Me.InputGroupBox.PerformLayout()
        Me.InputRangeGroupBox.ResumeLayout(False)
        Me.InputRangeGroupBox.PerformLayout()
        Me.LineInLevelGroupBox.ResumeLayout(False)
        Me.LineInLevelGroupBox.PerformLayout()
        CType(Me.LineInLevelTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.OutputGroupBox.ResumeLayout(False)
        Me.OutputGroupBox.PerformLayout()
        Me.LineOutLevelGroupBox.ResumeLayout(False)
        Me.LineOutLevelGroupBox.PerformLayout()
        CType(Me.LineOutLevelTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SpeakerVolumeGroupBox.ResumeLayout(False)
        Me.SpeakerVolumeGroupBox.PerformLayout()
        CType(Me.SpeakerVolumeTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MonitorGroupBox.ResumeLayout(False)
        Me.MonitorGroupBox.PerformLayout()
        Me.MonitorRxBluetoothAudioVolumeGroupBox.ResumeLayout(False)
        Me.MonitorRxBluetoothAudioVolumeGroupBox.PerformLayout()
        CType(Me.MonitorRxBluetoothAudioVolumeTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MonitorTxBluetoothAudioVolumeGroupBox.ResumeLayout(False)
        Me.MonitorTxBluetoothAudioVolumeGroupBox.PerformLayout()
        CType(Me.MonitorTxBluetoothAudioVolumeTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MonitorAnalogueAudioOutputVolumeGroupBox.ResumeLayout(False)
        Me.MonitorAnalogueAudioOutputVolumeGroupBox.PerformLayout()
        CType(Me.MonitorAnalogueAudioOutputVolumeTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MonitorAnalogueAudioInputVolumeGroupBox.ResumeLayout(False)
        Me.MonitorAnalogueAudioInputVolumeGroupBox.PerformLayout()
        CType(Me.MonitorAnalogueAudioInputVolumeTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CalibrationGroupBox.ResumeLayout(False)
        Me.CalibrationGroupBox.PerformLayout()
        Me.AnalogueAudioTypeGroupBox.ResumeLayout(False)
        Me.AnalogueAudioTypeGroupBox.PerformLayout()
        Me.BluetoothDigitalOutputGroupBox.ResumeLayout(False)
        Me.BluetoothDigitalOutputPeakLevelGroupBox.ResumeLayout(False)
        Me.BluetoothDigitalOutputPeakLevelGroupBox.PerformLayout()
        CType(Me.BluetoothDigitalOutputPeakLevelTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents InputGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents InputRangeGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents PhantomPowerOnCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents MicrophoneInputSourceRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents LineInputSourceRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents OutputGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents ManualInputRangeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ManualInputRangeRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents AutoInputRangeRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents SpeakerVolumeTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents OutputOffRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents LineOutputRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents SpeakerOutputRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents SpeakerVolumeGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents SpeakerVolumeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SpeakerVolumeLabel As System.Windows.Forms.Label
    Friend WithEvents MonitorGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents MonitorSourceReceivedBluetoothAudioRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents MonitorAnalogueAudioInputVolumeGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents MonitorAnalogueAudioInputVolumeLabel As System.Windows.Forms.Label
    Friend WithEvents MonitorAnalogueAudioInputVolumeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MonitorAnalogueAudioInputVolumeTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents MonitorSourceAnalogueOutputRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents MonitorSourceAnalogueInputRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents MonitorSourceOffRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents MonitorSourceTransmittedBluetoothAudioRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents CalibrationGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents CalibrateMicrophoneButton As System.Windows.Forms.Button
    Friend WithEvents CalibrateSpeakerButton As System.Windows.Forms.Button
    Friend WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents LineOutLevelGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents LineOutLevelLabel As System.Windows.Forms.Label
    Friend WithEvents LineOutLevelTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LineOutLevelTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents MonitorAnalogueAudioOutputVolumeGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents MonitorAnalogueAudioOutputVolumeLabel As System.Windows.Forms.Label
    Friend WithEvents MonitorAnalogueAudioOutputVolumeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MonitorAnalogueAudioOutputVolumeTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents MonitorTxBluetoothAudioVolumeGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents MonitorTxBluetoothAudioVolumeLabel As System.Windows.Forms.Label
    Friend WithEvents MonitorTxBluetoothAudioVolumeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MonitorTxBluetoothAudioVolumeTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents ApplySpeakerCorrectionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ApplyMicrophoneCorrectionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents AnalogueAudioTypeGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents MonoOneSpeakerAudioTypeRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents StereoAudioTypeRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents MonoTwoSpeakerAudioTypeRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents InputOffRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents MonitorRxBluetoothAudioVolumeGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents MonitorRxBluetoothAudioVolumeLabel As System.Windows.Forms.Label
    Friend WithEvents MonitorRxBluetoothAudioVolumeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MonitorRxBluetoothAudioVolumeTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents ManualInputRangeInfoButton As System.Windows.Forms.Button
    Friend WithEvents LineInLevelGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents LineInLevelLabel As System.Windows.Forms.Label
    Friend WithEvents LineInLevelTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LineInLevelTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents LineInLevelPeakLabel As System.Windows.Forms.Label
    Friend WithEvents LineOutLevelPeakLabel As System.Windows.Forms.Label
    Friend WithEvents BluetoothDigitalOutputGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents BluetoothDigitalOutputPeakLevelGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents BluetoothDigitalPeakLevelLabel As System.Windows.Forms.Label
    Friend WithEvents BluetoothDigitalPeakLevelTextBox As System.Windows.Forms.TextBox
    Friend WithEvents BluetoothDigitalOutputPeakLevelTrackBar As System.Windows.Forms.TrackBar
End Class
