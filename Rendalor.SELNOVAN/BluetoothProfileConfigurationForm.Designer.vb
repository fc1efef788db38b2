<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BluetoothProfileConfigurationForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BluetoothProfileConfigurationForm))
        Me.CancelButton = New System.Windows.Forms.Button
        Me.OKButton = New System.Windows.Forms.Button
        Me.ProfileGroupBox = New System.Windows.Forms.GroupBox
        Me.ScoEscoOnlyRadioButton = New System.Windows.Forms.RadioButton
        Me.HFPRadioButton = New System.Windows.Forms.RadioButton
        Me.HSPRadioButton = New System.Windows.Forms.RadioButton
        Me.A2DPRadioButton = New System.Windows.Forms.RadioButton
        Me.DutMeasurementTargetGroupBox = New System.Windows.Forms.GroupBox
        Me.TwoSpeakersRadioButton = New System.Windows.Forms.RadioButton
        Me.OneSpeakerRadioButton = New System.Windows.Forms.RadioButton
        Me.MicrophoneRadioButton = New System.Windows.Forms.RadioButton
        Me.MT8855AFunctionGroupBox = New System.Windows.Forms.GroupBox
        Me.GeneratorRadioButton = New System.Windows.Forms.RadioButton
        Me.AnalyserRadioButton = New System.Windows.Forms.RadioButton
        Me.ScoConnectionGroupBox = New System.Windows.Forms.GroupBox
        Me.UseDefaultAdvancedScoConfigurationCheckBox = New System.Windows.Forms.CheckBox
        Me.AdvancedScoConfigurationButton = New System.Windows.Forms.Button
        Me.EscoRadioButton = New System.Windows.Forms.RadioButton
        Me.ScoRadioButton = New System.Windows.Forms.RadioButton
        Me.SBCCodecGroupBox = New System.Windows.Forms.GroupBox
        Me.Sampling441KRadioButton = New System.Windows.Forms.RadioButton
        Me.Sampling48KRadioButton = New System.Windows.Forms.RadioButton
        Me.A2DPMT8855ARoleGroupBox = New System.Windows.Forms.GroupBox
        Me.SourceRadioButton = New System.Windows.Forms.RadioButton
        Me.SinkRadioButton = New System.Windows.Forms.RadioButton
        Me.HXPMT8855ARoleGroupBox = New System.Windows.Forms.GroupBox
        Me.UseRingCheckBox = New System.Windows.Forms.CheckBox
        Me.AudioGatewayRadioButton = New System.Windows.Forms.RadioButton
        Me.DeviceRadioButton = New System.Windows.Forms.RadioButton
        Me.ScoEScoOnlyRoleGroupBox = New System.Windows.Forms.GroupBox
        Me.ScoEscoGeneratorRadioButton = New System.Windows.Forms.RadioButton
        Me.ScoEscoAnalyserRadioButton = New System.Windows.Forms.RadioButton
        Me.ProfileGroupBox.SuspendLayout()
        Me.DutMeasurementTargetGroupBox.SuspendLayout()
        Me.MT8855AFunctionGroupBox.SuspendLayout()
        Me.ScoConnectionGroupBox.SuspendLayout()
        Me.SBCCodecGroupBox.SuspendLayout()
        Me.A2DPMT8855ARoleGroupBox.SuspendLayout()
        Me.HXPMT8855ARoleGroupBox.SuspendLayout()
        Me.ScoEScoOnlyRoleGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'CancelButton
        '
        Me.CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton.Location = New System.Drawing.Point(312, 218)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(77, 22)
        Me.CancelButton.TabIndex = 8
        Me.CancelButton.Text = "Cancel"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'OKButton
        '
        Me.OKButton.Location = New System.Drawing.Point(229, 218)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(77, 22)
        Me.OKButton.TabIndex = 7
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'ProfileGroupBox
        '
        Me.ProfileGroupBox.Controls.Add(Me.ScoEscoOnlyRadioButton)
        Me.ProfileGroupBox.Controls.Add(Me.HFPRadioButton)
        Me.ProfileGroupBox.Controls.Add(Me.HSPRadioButton)
        Me.ProfileGroupBox.Controls.Add(Me.A2DPRadioButton)
        Me.ProfileGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.ProfileGroupBox.Location = New System.Drawing.Point(11, 11)
        Me.ProfileGroupBox.Name = "ProfileGroupBox"
        Me.ProfileGroupBox.Size = New System.Drawing.Size(122, 110)
        Me.ProfileGroupBox.TabIndex = 0
        Me.ProfileGroupBox.TabStop = False
        Me.ProfileGroupBox.Text = "Profile"
        '
        'ScoEscoOnlyRadioButton
        '
        Me.ScoEscoOnlyRadioButton.AutoSize = True
        Me.ScoEscoOnlyRadioButton.ForeColor = System.Drawing.Color.Black
        Me.ScoEscoOnlyRadioButton.Location = New System.Drawing.Point(12, 87)
        Me.ScoEscoOnlyRadioButton.Name = "ScoEscoOnlyRadioButton"
        Me.ScoEscoOnlyRadioButton.Size = New System.Drawing.Size(102, 17)
        Me.ScoEscoOnlyRadioButton.TabIndex = 3
        Me.ScoEscoOnlyRadioButton.Text = "SCO/eSCO Only"
        Me.ScoEscoOnlyRadioButton.UseVisualStyleBackColor = True
        '
        'HFPRadioButton
        '
        Me.HFPRadioButton.AutoSize = True
        Me.HFPRadioButton.ForeColor = System.Drawing.Color.Black
        Me.HFPRadioButton.Location = New System.Drawing.Point(12, 64)
        Me.HFPRadioButton.Name = "HFPRadioButton"
        Me.HFPRadioButton.Size = New System.Drawing.Size(44, 17)
        Me.HFPRadioButton.TabIndex = 2
        Me.HFPRadioButton.Text = "HFP"
        Me.HFPRadioButton.UseVisualStyleBackColor = True
        '
        'HSPRadioButton
        '
        Me.HSPRadioButton.AutoSize = True
        Me.HSPRadioButton.ForeColor = System.Drawing.Color.Black
        Me.HSPRadioButton.Location = New System.Drawing.Point(12, 40)
        Me.HSPRadioButton.Name = "HSPRadioButton"
        Me.HSPRadioButton.Size = New System.Drawing.Size(44, 17)
        Me.HSPRadioButton.TabIndex = 1
        Me.HSPRadioButton.Text = "HSP"
        Me.HSPRadioButton.UseVisualStyleBackColor = True
        '
        'A2DPRadioButton
        '
        Me.A2DPRadioButton.AutoSize = True
        Me.A2DPRadioButton.Checked = True
        Me.A2DPRadioButton.ForeColor = System.Drawing.Color.Black
        Me.A2DPRadioButton.Location = New System.Drawing.Point(12, 16)
        Me.A2DPRadioButton.Name = "A2DPRadioButton"
        Me.A2DPRadioButton.Size = New System.Drawing.Size(51, 17)
        Me.A2DPRadioButton.TabIndex = 0
        Me.A2DPRadioButton.TabStop = True
        Me.A2DPRadioButton.Text = "A2DP"
        Me.A2DPRadioButton.UseVisualStyleBackColor = True
        '
        'DutMeasurementTargetGroupBox
        '
        Me.DutMeasurementTargetGroupBox.Controls.Add(Me.TwoSpeakersRadioButton)
        Me.DutMeasurementTargetGroupBox.Controls.Add(Me.OneSpeakerRadioButton)
        Me.DutMeasurementTargetGroupBox.Controls.Add(Me.MicrophoneRadioButton)
        Me.DutMeasurementTargetGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.DutMeasurementTargetGroupBox.Location = New System.Drawing.Point(275, 11)
        Me.DutMeasurementTargetGroupBox.Name = "DutMeasurementTargetGroupBox"
        Me.DutMeasurementTargetGroupBox.Size = New System.Drawing.Size(114, 110)
        Me.DutMeasurementTargetGroupBox.TabIndex = 5
        Me.DutMeasurementTargetGroupBox.TabStop = False
        Me.DutMeasurementTargetGroupBox.Text = "DUT Test Item"
        '
        'TwoSpeakersRadioButton
        '
        Me.TwoSpeakersRadioButton.AutoSize = True
        Me.TwoSpeakersRadioButton.Checked = True
        Me.TwoSpeakersRadioButton.ForeColor = System.Drawing.Color.Black
        Me.TwoSpeakersRadioButton.Location = New System.Drawing.Point(12, 63)
        Me.TwoSpeakersRadioButton.Name = "TwoSpeakersRadioButton"
        Me.TwoSpeakersRadioButton.Size = New System.Drawing.Size(92, 17)
        Me.TwoSpeakersRadioButton.TabIndex = 2
        Me.TwoSpeakersRadioButton.TabStop = True
        Me.TwoSpeakersRadioButton.Text = "Two Speakers"
        Me.TwoSpeakersRadioButton.UseVisualStyleBackColor = True
        '
        'OneSpeakerRadioButton
        '
        Me.OneSpeakerRadioButton.AutoSize = True
        Me.OneSpeakerRadioButton.Checked = True
        Me.OneSpeakerRadioButton.ForeColor = System.Drawing.Color.Black
        Me.OneSpeakerRadioButton.Location = New System.Drawing.Point(12, 40)
        Me.OneSpeakerRadioButton.Name = "OneSpeakerRadioButton"
        Me.OneSpeakerRadioButton.Size = New System.Drawing.Size(87, 17)
        Me.OneSpeakerRadioButton.TabIndex = 1
        Me.OneSpeakerRadioButton.TabStop = True
        Me.OneSpeakerRadioButton.Text = "One Speaker"
        Me.OneSpeakerRadioButton.UseVisualStyleBackColor = True
        '
        'MicrophoneRadioButton
        '
        Me.MicrophoneRadioButton.AutoSize = True
        Me.MicrophoneRadioButton.ForeColor = System.Drawing.Color.Black
        Me.MicrophoneRadioButton.Location = New System.Drawing.Point(12, 16)
        Me.MicrophoneRadioButton.Name = "MicrophoneRadioButton"
        Me.MicrophoneRadioButton.Size = New System.Drawing.Size(80, 17)
        Me.MicrophoneRadioButton.TabIndex = 0
        Me.MicrophoneRadioButton.Text = "Microphone"
        Me.MicrophoneRadioButton.UseVisualStyleBackColor = True
        '
        'MT8855AFunctionGroupBox
        '
        Me.MT8855AFunctionGroupBox.Controls.Add(Me.GeneratorRadioButton)
        Me.MT8855AFunctionGroupBox.Controls.Add(Me.AnalyserRadioButton)
        Me.MT8855AFunctionGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.MT8855AFunctionGroupBox.Location = New System.Drawing.Point(275, 11)
        Me.MT8855AFunctionGroupBox.Name = "MT8855AFunctionGroupBox"
        Me.MT8855AFunctionGroupBox.Size = New System.Drawing.Size(114, 110)
        Me.MT8855AFunctionGroupBox.TabIndex = 4
        Me.MT8855AFunctionGroupBox.TabStop = False
        Me.MT8855AFunctionGroupBox.Text = "MT8855A Function"
        '
        'GeneratorRadioButton
        '
        Me.GeneratorRadioButton.AutoSize = True
        Me.GeneratorRadioButton.Checked = True
        Me.GeneratorRadioButton.ForeColor = System.Drawing.Color.Black
        Me.GeneratorRadioButton.Location = New System.Drawing.Point(12, 40)
        Me.GeneratorRadioButton.Name = "GeneratorRadioButton"
        Me.GeneratorRadioButton.Size = New System.Drawing.Size(74, 17)
        Me.GeneratorRadioButton.TabIndex = 1
        Me.GeneratorRadioButton.TabStop = True
        Me.GeneratorRadioButton.Text = "Generator"
        Me.GeneratorRadioButton.UseVisualStyleBackColor = True
        '
        'AnalyserRadioButton
        '
        Me.AnalyserRadioButton.AutoSize = True
        Me.AnalyserRadioButton.ForeColor = System.Drawing.Color.Black
        Me.AnalyserRadioButton.Location = New System.Drawing.Point(12, 16)
        Me.AnalyserRadioButton.Name = "AnalyserRadioButton"
        Me.AnalyserRadioButton.Size = New System.Drawing.Size(67, 17)
        Me.AnalyserRadioButton.TabIndex = 0
        Me.AnalyserRadioButton.Text = "Analyzer"
        Me.AnalyserRadioButton.UseVisualStyleBackColor = True
        '
        'ScoConnectionGroupBox
        '
        Me.ScoConnectionGroupBox.Controls.Add(Me.UseDefaultAdvancedScoConfigurationCheckBox)
        Me.ScoConnectionGroupBox.Controls.Add(Me.AdvancedScoConfigurationButton)
        Me.ScoConnectionGroupBox.Controls.Add(Me.EscoRadioButton)
        Me.ScoConnectionGroupBox.Controls.Add(Me.ScoRadioButton)
        Me.ScoConnectionGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.ScoConnectionGroupBox.Location = New System.Drawing.Point(11, 127)
        Me.ScoConnectionGroupBox.Name = "ScoConnectionGroupBox"
        Me.ScoConnectionGroupBox.Size = New System.Drawing.Size(177, 75)
        Me.ScoConnectionGroupBox.TabIndex = 5
        Me.ScoConnectionGroupBox.TabStop = False
        Me.ScoConnectionGroupBox.Text = "SCO Connection"
        '
        'UseDefaultAdvancedScoConfigurationCheckBox
        '
        Me.UseDefaultAdvancedScoConfigurationCheckBox.AutoSize = True
        Me.UseDefaultAdvancedScoConfigurationCheckBox.ForeColor = System.Drawing.Color.Black
        Me.UseDefaultAdvancedScoConfigurationCheckBox.Location = New System.Drawing.Point(84, 17)
        Me.UseDefaultAdvancedScoConfigurationCheckBox.Name = "UseDefaultAdvancedScoConfigurationCheckBox"
        Me.UseDefaultAdvancedScoConfigurationCheckBox.Size = New System.Drawing.Size(87, 17)
        Me.UseDefaultAdvancedScoConfigurationCheckBox.TabIndex = 2
        Me.UseDefaultAdvancedScoConfigurationCheckBox.Text = "Use Defaults"
        Me.UseDefaultAdvancedScoConfigurationCheckBox.UseVisualStyleBackColor = True
        '
        'AdvancedScoConfigurationButton
        '
        Me.AdvancedScoConfigurationButton.ForeColor = System.Drawing.Color.Black
        Me.AdvancedScoConfigurationButton.Location = New System.Drawing.Point(84, 37)
        Me.AdvancedScoConfigurationButton.Name = "AdvancedScoConfigurationButton"
        Me.AdvancedScoConfigurationButton.Size = New System.Drawing.Size(78, 22)
        Me.AdvancedScoConfigurationButton.TabIndex = 3
        Me.AdvancedScoConfigurationButton.Text = "Advanced"
        Me.AdvancedScoConfigurationButton.UseVisualStyleBackColor = True
        '
        'EscoRadioButton
        '
        Me.EscoRadioButton.AutoSize = True
        Me.EscoRadioButton.ForeColor = System.Drawing.Color.Black
        Me.EscoRadioButton.Location = New System.Drawing.Point(12, 40)
        Me.EscoRadioButton.Name = "EscoRadioButton"
        Me.EscoRadioButton.Size = New System.Drawing.Size(52, 17)
        Me.EscoRadioButton.TabIndex = 1
        Me.EscoRadioButton.Text = "eSCO"
        Me.EscoRadioButton.UseVisualStyleBackColor = True
        '
        'ScoRadioButton
        '
        Me.ScoRadioButton.AutoSize = True
        Me.ScoRadioButton.ForeColor = System.Drawing.Color.Black
        Me.ScoRadioButton.Location = New System.Drawing.Point(12, 16)
        Me.ScoRadioButton.Name = "ScoRadioButton"
        Me.ScoRadioButton.Size = New System.Drawing.Size(46, 17)
        Me.ScoRadioButton.TabIndex = 0
        Me.ScoRadioButton.Text = "SCO"
        Me.ScoRadioButton.UseVisualStyleBackColor = True
        '
        'SBCCodecGroupBox
        '
        Me.SBCCodecGroupBox.Controls.Add(Me.Sampling441KRadioButton)
        Me.SBCCodecGroupBox.Controls.Add(Me.Sampling48KRadioButton)
        Me.SBCCodecGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.SBCCodecGroupBox.Location = New System.Drawing.Point(201, 127)
        Me.SBCCodecGroupBox.Name = "SBCCodecGroupBox"
        Me.SBCCodecGroupBox.Size = New System.Drawing.Size(188, 75)
        Me.SBCCodecGroupBox.TabIndex = 6
        Me.SBCCodecGroupBox.TabStop = False
        Me.SBCCodecGroupBox.Text = "SBC Codec Sampling Frequency"
        '
        'Sampling441KRadioButton
        '
        Me.Sampling441KRadioButton.AutoSize = True
        Me.Sampling441KRadioButton.Checked = True
        Me.Sampling441KRadioButton.ForeColor = System.Drawing.Color.Black
        Me.Sampling441KRadioButton.Location = New System.Drawing.Point(12, 16)
        Me.Sampling441KRadioButton.Name = "Sampling441KRadioButton"
        Me.Sampling441KRadioButton.Size = New System.Drawing.Size(67, 17)
        Me.Sampling441KRadioButton.TabIndex = 0
        Me.Sampling441KRadioButton.TabStop = True
        Me.Sampling441KRadioButton.Text = "44.1 kHz"
        Me.Sampling441KRadioButton.UseVisualStyleBackColor = True
        '
        'Sampling48KRadioButton
        '
        Me.Sampling48KRadioButton.AutoSize = True
        Me.Sampling48KRadioButton.ForeColor = System.Drawing.Color.Black
        Me.Sampling48KRadioButton.Location = New System.Drawing.Point(12, 40)
        Me.Sampling48KRadioButton.Name = "Sampling48KRadioButton"
        Me.Sampling48KRadioButton.Size = New System.Drawing.Size(57, 17)
        Me.Sampling48KRadioButton.TabIndex = 1
        Me.Sampling48KRadioButton.Text = "48 kHz"
        Me.Sampling48KRadioButton.UseVisualStyleBackColor = True
        '
        'A2DPMT8855ARoleGroupBox
        '
        Me.A2DPMT8855ARoleGroupBox.Controls.Add(Me.SourceRadioButton)
        Me.A2DPMT8855ARoleGroupBox.Controls.Add(Me.SinkRadioButton)
        Me.A2DPMT8855ARoleGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.A2DPMT8855ARoleGroupBox.Location = New System.Drawing.Point(144, 11)
        Me.A2DPMT8855ARoleGroupBox.Name = "A2DPMT8855ARoleGroupBox"
        Me.A2DPMT8855ARoleGroupBox.Size = New System.Drawing.Size(120, 110)
        Me.A2DPMT8855ARoleGroupBox.TabIndex = 1
        Me.A2DPMT8855ARoleGroupBox.TabStop = False
        Me.A2DPMT8855ARoleGroupBox.Text = "MT8855A Role"
        '
        'SourceRadioButton
        '
        Me.SourceRadioButton.AutoSize = True
        Me.SourceRadioButton.Checked = True
        Me.SourceRadioButton.ForeColor = System.Drawing.Color.Black
        Me.SourceRadioButton.Location = New System.Drawing.Point(12, 40)
        Me.SourceRadioButton.Name = "SourceRadioButton"
        Me.SourceRadioButton.Size = New System.Drawing.Size(58, 17)
        Me.SourceRadioButton.TabIndex = 1
        Me.SourceRadioButton.TabStop = True
        Me.SourceRadioButton.Text = "Source"
        Me.SourceRadioButton.UseVisualStyleBackColor = True
        '
        'SinkRadioButton
        '
        Me.SinkRadioButton.AutoSize = True
        Me.SinkRadioButton.ForeColor = System.Drawing.Color.Black
        Me.SinkRadioButton.Location = New System.Drawing.Point(12, 16)
        Me.SinkRadioButton.Name = "SinkRadioButton"
        Me.SinkRadioButton.Size = New System.Drawing.Size(44, 17)
        Me.SinkRadioButton.TabIndex = 0
        Me.SinkRadioButton.Text = "Sink"
        Me.SinkRadioButton.UseVisualStyleBackColor = True
        '
        'HXPMT8855ARoleGroupBox
        '
        Me.HXPMT8855ARoleGroupBox.Controls.Add(Me.UseRingCheckBox)
        Me.HXPMT8855ARoleGroupBox.Controls.Add(Me.AudioGatewayRadioButton)
        Me.HXPMT8855ARoleGroupBox.Controls.Add(Me.DeviceRadioButton)
        Me.HXPMT8855ARoleGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.HXPMT8855ARoleGroupBox.Location = New System.Drawing.Point(144, 11)
        Me.HXPMT8855ARoleGroupBox.Name = "HXPMT8855ARoleGroupBox"
        Me.HXPMT8855ARoleGroupBox.Size = New System.Drawing.Size(120, 110)
        Me.HXPMT8855ARoleGroupBox.TabIndex = 2
        Me.HXPMT8855ARoleGroupBox.TabStop = False
        Me.HXPMT8855ARoleGroupBox.Text = "MT8855A Role"
        '
        'UseRingCheckBox
        '
        Me.UseRingCheckBox.AutoSize = True
        Me.UseRingCheckBox.ForeColor = System.Drawing.Color.Black
        Me.UseRingCheckBox.Location = New System.Drawing.Point(12, 65)
        Me.UseRingCheckBox.Name = "UseRingCheckBox"
        Me.UseRingCheckBox.Size = New System.Drawing.Size(68, 17)
        Me.UseRingCheckBox.TabIndex = 2
        Me.UseRingCheckBox.Text = "Use Ring"
        Me.UseRingCheckBox.UseVisualStyleBackColor = True
        '
        'AudioGatewayRadioButton
        '
        Me.AudioGatewayRadioButton.AutoSize = True
        Me.AudioGatewayRadioButton.Checked = True
        Me.AudioGatewayRadioButton.ForeColor = System.Drawing.Color.Black
        Me.AudioGatewayRadioButton.Location = New System.Drawing.Point(12, 40)
        Me.AudioGatewayRadioButton.Name = "AudioGatewayRadioButton"
        Me.AudioGatewayRadioButton.Size = New System.Drawing.Size(98, 17)
        Me.AudioGatewayRadioButton.TabIndex = 1
        Me.AudioGatewayRadioButton.TabStop = True
        Me.AudioGatewayRadioButton.Text = "Audio Gateway"
        Me.AudioGatewayRadioButton.UseVisualStyleBackColor = True
        '
        'DeviceRadioButton
        '
        Me.DeviceRadioButton.AutoSize = True
        Me.DeviceRadioButton.ForeColor = System.Drawing.Color.Black
        Me.DeviceRadioButton.Location = New System.Drawing.Point(12, 16)
        Me.DeviceRadioButton.Name = "DeviceRadioButton"
        Me.DeviceRadioButton.Size = New System.Drawing.Size(57, 17)
        Me.DeviceRadioButton.TabIndex = 0
        Me.DeviceRadioButton.Text = "Device"
        Me.DeviceRadioButton.UseVisualStyleBackColor = True
        '
        'ScoEScoOnlyRoleGroupBox
        '
        Me.ScoEScoOnlyRoleGroupBox.Controls.Add(Me.ScoEscoGeneratorRadioButton)
        Me.ScoEScoOnlyRoleGroupBox.Controls.Add(Me.ScoEscoAnalyserRadioButton)
        Me.ScoEScoOnlyRoleGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.ScoEScoOnlyRoleGroupBox.Location = New System.Drawing.Point(144, 11)
        Me.ScoEScoOnlyRoleGroupBox.Name = "ScoEScoOnlyRoleGroupBox"
        Me.ScoEScoOnlyRoleGroupBox.Size = New System.Drawing.Size(120, 110)
        Me.ScoEScoOnlyRoleGroupBox.TabIndex = 3
        Me.ScoEScoOnlyRoleGroupBox.TabStop = False
        Me.ScoEScoOnlyRoleGroupBox.Text = "MT8855A Role"
        '
        'ScoEscoGeneratorRadioButton
        '
        Me.ScoEscoGeneratorRadioButton.AutoSize = True
        Me.ScoEscoGeneratorRadioButton.Checked = True
        Me.ScoEscoGeneratorRadioButton.ForeColor = System.Drawing.Color.Black
        Me.ScoEscoGeneratorRadioButton.Location = New System.Drawing.Point(12, 40)
        Me.ScoEscoGeneratorRadioButton.Name = "ScoEscoGeneratorRadioButton"
        Me.ScoEscoGeneratorRadioButton.Size = New System.Drawing.Size(74, 17)
        Me.ScoEscoGeneratorRadioButton.TabIndex = 1
        Me.ScoEscoGeneratorRadioButton.TabStop = True
        Me.ScoEscoGeneratorRadioButton.Text = "Generator"
        Me.ScoEscoGeneratorRadioButton.UseVisualStyleBackColor = True
        '
        'ScoEscoAnalyserRadioButton
        '
        Me.ScoEscoAnalyserRadioButton.AutoSize = True
        Me.ScoEscoAnalyserRadioButton.ForeColor = System.Drawing.Color.Black
        Me.ScoEscoAnalyserRadioButton.Location = New System.Drawing.Point(12, 16)
        Me.ScoEscoAnalyserRadioButton.Name = "ScoEscoAnalyserRadioButton"
        Me.ScoEscoAnalyserRadioButton.Size = New System.Drawing.Size(67, 17)
        Me.ScoEscoAnalyserRadioButton.TabIndex = 0
        Me.ScoEscoAnalyserRadioButton.Text = "Analyzer"
        Me.ScoEscoAnalyserRadioButton.UseVisualStyleBackColor = True
        '
        'BluetoothProfileConfigurationForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(399, 252)
        Me.Controls.Add(Me.SBCCodecGroupBox)
        Me.Controls.Add(Me.ProfileGroupBox)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.A2DPMT8855ARoleGroupBox)
        Me.Controls.Add(Me.ScoEScoOnlyRoleGroupBox)
        Me.Controls.Add(Me.HXPMT8855ARoleGroupBox)
        Me.Controls.Add(Me.MT8855AFunctionGroupBox)
        Me.Controls.Add(Me.DutMeasurementTargetGroupBox)
        Me.Controls.Add(Me.ScoConnectionGroupBox)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BluetoothProfileConfigurationForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Bluetooth Profile"
        Me.ProfileGroupBox.ResumeLayout(False)
        Me.ProfileGroupBox.PerformLayout()
        Me.DutMeasurementTargetGroupBox.ResumeLayout(False)
        Me.DutMeasurementTargetGroupBox.PerformLayout()
        Me.MT8855AFunctionGroupBox.ResumeLayout(False)
        Me.MT8855AFunctionGroupBox.PerformLayout()
        Me.ScoConnectionGroupBox.ResumeLayout(False)
        Me.ScoConnectionGroupBox.PerformLayout()
        Me.SBCCodecGroupBox.ResumeLayout(False)
        Me.SBCCodecGroupBox.PerformLayout()
        Me.A2DPMT8855ARoleGroupBox.ResumeLayout(False)
        Me.A2DPMT8855ARoleGroupBox.PerformLayout()
        Me.HXPMT8855ARoleGroupBox.ResumeLayout(False)
        Me.HXPMT8855ARoleGroupBox.PerformLayout()
        Me.ScoEScoOnlyRoleGroupBox.ResumeLayout(False)
        Me.ScoEScoOnlyRoleGroupBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents ProfileGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents HFPRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents HSPRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents A2DPRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents DutMeasurementTargetGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents OneSpeakerRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents MicrophoneRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents ScoConnectionGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents EscoRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents ScoRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents SBCCodecGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Sampling441KRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents Sampling48KRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents A2DPMT8855ARoleGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents SourceRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents SinkRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents MT8855AFunctionGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents GeneratorRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents AnalyserRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents HXPMT8855ARoleGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents AudioGatewayRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents DeviceRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents AdvancedScoConfigurationButton As System.Windows.Forms.Button
    Friend WithEvents UseDefaultAdvancedScoConfigurationCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents TwoSpeakersRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents UseRingCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ScoEscoOnlyRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents ScoEScoOnlyRoleGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents ScoEscoGeneratorRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents ScoEscoAnalyserRadioButton As System.Windows.Forms.RadioButton
End Class
