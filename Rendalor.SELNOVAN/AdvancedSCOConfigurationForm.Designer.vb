<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AdvancedSCOConfigurationForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AdvancedSCOConfigurationForm))
        Me.PacketTypeGroupBox = New System.Windows.Forms.GroupBox()
        Me.EdrEsco3ev5RadioButton = New System.Windows.Forms.RadioButton()
        Me.EdrEsco2ev5RadioButton = New System.Windows.Forms.RadioButton()
        Me.EdrEsco3ev3RadioButton = New System.Windows.Forms.RadioButton()
        Me.EdrEsco2ev3RadioButton = New System.Windows.Forms.RadioButton()
        Me.EscoEv5RadioButton = New System.Windows.Forms.RadioButton()
        Me.EscoEv4RadioButton = New System.Windows.Forms.RadioButton()
        Me.EscoEv3RadioButton = New System.Windows.Forms.RadioButton()
        Me.ScoHv3RadioButton = New System.Windows.Forms.RadioButton()
        Me.ScoHv2RadioButton = New System.Windows.Forms.RadioButton()
        Me.ScoHv1RadioButton = New System.Windows.Forms.RadioButton()
        Me.VoiceSettingsGroupBox = New System.Windows.Forms.GroupBox()
        Me.ALawRadioButton = New System.Windows.Forms.RadioButton()
        Me.uLawRadioButton = New System.Windows.Forms.RadioButton()
        Me.CvsdRadioButton = New System.Windows.Forms.RadioButton()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.DUTSpeakerLevelGroupBox = New System.Windows.Forms.GroupBox()
        Me.DUTSpeakerLevelLabel = New System.Windows.Forms.Label()
        Me.DUTMicrophoneLevelGroupBox = New System.Windows.Forms.GroupBox()
        Me.DUTMicrophoneLevelLabel = New System.Windows.Forms.Label()
        Me.PacketTypeGroupBox.SuspendLayout()
        Me.VoiceSettingsGroupBox.SuspendLayout()
        Me.DUTSpeakerLevelGroupBox.SuspendLayout()
        Me.DUTMicrophoneLevelGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'PacketTypeGroupBox
        '
        Me.PacketTypeGroupBox.Controls.Add(Me.EdrEsco3ev5RadioButton)
        Me.PacketTypeGroupBox.Controls.Add(Me.EdrEsco2ev5RadioButton)
        Me.PacketTypeGroupBox.Controls.Add(Me.EdrEsco3ev3RadioButton)
        Me.PacketTypeGroupBox.Controls.Add(Me.EdrEsco2ev3RadioButton)
        Me.PacketTypeGroupBox.Controls.Add(Me.EscoEv5RadioButton)
        Me.PacketTypeGroupBox.Controls.Add(Me.EscoEv4RadioButton)
        Me.PacketTypeGroupBox.Controls.Add(Me.EscoEv3RadioButton)
        Me.PacketTypeGroupBox.Controls.Add(Me.ScoHv3RadioButton)
        Me.PacketTypeGroupBox.Controls.Add(Me.ScoHv2RadioButton)
        Me.PacketTypeGroupBox.Controls.Add(Me.ScoHv1RadioButton)
        Me.PacketTypeGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.PacketTypeGroupBox.Location = New System.Drawing.Point(11, 11)
        Me.PacketTypeGroupBox.Name = "PacketTypeGroupBox"
        Me.PacketTypeGroupBox.Size = New System.Drawing.Size(194, 114)
        Me.PacketTypeGroupBox.TabIndex = 0
        Me.PacketTypeGroupBox.TabStop = False
        Me.PacketTypeGroupBox.Text = "Packet Type"
        '
        'EdrEsco3ev5RadioButton
        '
        Me.EdrEsco3ev5RadioButton.AutoSize = True
        Me.EdrEsco3ev5RadioButton.ForeColor = System.Drawing.Color.Black
        Me.EdrEsco3ev5RadioButton.Location = New System.Drawing.Point(135, 86)
        Me.EdrEsco3ev5RadioButton.Name = "EdrEsco3ev5RadioButton"
        Me.EdrEsco3ev5RadioButton.Size = New System.Drawing.Size(49, 17)
        Me.EdrEsco3ev5RadioButton.TabIndex = 9
        Me.EdrEsco3ev5RadioButton.Text = "3EV5"
        Me.EdrEsco3ev5RadioButton.UseVisualStyleBackColor = True
        '
        'EdrEsco2ev5RadioButton
        '
        Me.EdrEsco2ev5RadioButton.AutoSize = True
        Me.EdrEsco2ev5RadioButton.ForeColor = System.Drawing.Color.Black
        Me.EdrEsco2ev5RadioButton.Location = New System.Drawing.Point(135, 63)
        Me.EdrEsco2ev5RadioButton.Name = "EdrEsco2ev5RadioButton"
        Me.EdrEsco2ev5RadioButton.Size = New System.Drawing.Size(49, 17)
        Me.EdrEsco2ev5RadioButton.TabIndex = 8
        Me.EdrEsco2ev5RadioButton.Text = "2EV5"
        Me.EdrEsco2ev5RadioButton.UseVisualStyleBackColor = True
        '
        'EdrEsco3ev3RadioButton
        '
        Me.EdrEsco3ev3RadioButton.AutoSize = True
        Me.EdrEsco3ev3RadioButton.ForeColor = System.Drawing.Color.Black
        Me.EdrEsco3ev3RadioButton.Location = New System.Drawing.Point(135, 40)
        Me.EdrEsco3ev3RadioButton.Name = "EdrEsco3ev3RadioButton"
        Me.EdrEsco3ev3RadioButton.Size = New System.Drawing.Size(49, 17)
        Me.EdrEsco3ev3RadioButton.TabIndex = 7
        Me.EdrEsco3ev3RadioButton.Text = "3EV3"
        Me.EdrEsco3ev3RadioButton.UseVisualStyleBackColor = True
        '
        'EdrEsco2ev3RadioButton
        '
        Me.EdrEsco2ev3RadioButton.AutoSize = True
        Me.EdrEsco2ev3RadioButton.ForeColor = System.Drawing.Color.Black
        Me.EdrEsco2ev3RadioButton.Location = New System.Drawing.Point(135, 16)
        Me.EdrEsco2ev3RadioButton.Name = "EdrEsco2ev3RadioButton"
        Me.EdrEsco2ev3RadioButton.Size = New System.Drawing.Size(49, 17)
        Me.EdrEsco2ev3RadioButton.TabIndex = 6
        Me.EdrEsco2ev3RadioButton.Text = "2EV3"
        Me.EdrEsco2ev3RadioButton.UseVisualStyleBackColor = True
        '
        'EscoEv5RadioButton
        '
        Me.EscoEv5RadioButton.AutoSize = True
        Me.EscoEv5RadioButton.ForeColor = System.Drawing.Color.Black
        Me.EscoEv5RadioButton.Location = New System.Drawing.Point(72, 63)
        Me.EscoEv5RadioButton.Name = "EscoEv5RadioButton"
        Me.EscoEv5RadioButton.Size = New System.Drawing.Size(43, 17)
        Me.EscoEv5RadioButton.TabIndex = 5
        Me.EscoEv5RadioButton.Text = "EV5"
        Me.EscoEv5RadioButton.UseVisualStyleBackColor = True
        '
        'EscoEv4RadioButton
        '
        Me.EscoEv4RadioButton.AutoSize = True
        Me.EscoEv4RadioButton.ForeColor = System.Drawing.Color.Black
        Me.EscoEv4RadioButton.Location = New System.Drawing.Point(72, 40)
        Me.EscoEv4RadioButton.Name = "EscoEv4RadioButton"
        Me.EscoEv4RadioButton.Size = New System.Drawing.Size(43, 17)
        Me.EscoEv4RadioButton.TabIndex = 4
        Me.EscoEv4RadioButton.Text = "EV4"
        Me.EscoEv4RadioButton.UseVisualStyleBackColor = True
        '
        'EscoEv3RadioButton
        '
        Me.EscoEv3RadioButton.AutoSize = True
        Me.EscoEv3RadioButton.ForeColor = System.Drawing.Color.Black
        Me.EscoEv3RadioButton.Location = New System.Drawing.Point(72, 16)
        Me.EscoEv3RadioButton.Name = "EscoEv3RadioButton"
        Me.EscoEv3RadioButton.Size = New System.Drawing.Size(43, 17)
        Me.EscoEv3RadioButton.TabIndex = 3
        Me.EscoEv3RadioButton.Text = "EV3"
        Me.EscoEv3RadioButton.UseVisualStyleBackColor = True
        '
        'ScoHv3RadioButton
        '
        Me.ScoHv3RadioButton.AutoSize = True
        Me.ScoHv3RadioButton.ForeColor = System.Drawing.Color.Black
        Me.ScoHv3RadioButton.Location = New System.Drawing.Point(12, 63)
        Me.ScoHv3RadioButton.Name = "ScoHv3RadioButton"
        Me.ScoHv3RadioButton.Size = New System.Drawing.Size(44, 17)
        Me.ScoHv3RadioButton.TabIndex = 2
        Me.ScoHv3RadioButton.Text = "HV3"
        Me.ScoHv3RadioButton.UseVisualStyleBackColor = True
        '
        'ScoHv2RadioButton
        '
        Me.ScoHv2RadioButton.AutoSize = True
        Me.ScoHv2RadioButton.ForeColor = System.Drawing.Color.Black
        Me.ScoHv2RadioButton.Location = New System.Drawing.Point(12, 40)
        Me.ScoHv2RadioButton.Name = "ScoHv2RadioButton"
        Me.ScoHv2RadioButton.Size = New System.Drawing.Size(44, 17)
        Me.ScoHv2RadioButton.TabIndex = 1
        Me.ScoHv2RadioButton.Text = "HV2"
        Me.ScoHv2RadioButton.UseVisualStyleBackColor = True
        '
        'ScoHv1RadioButton
        '
        Me.ScoHv1RadioButton.AutoSize = True
        Me.ScoHv1RadioButton.Checked = True
        Me.ScoHv1RadioButton.ForeColor = System.Drawing.Color.Black
        Me.ScoHv1RadioButton.Location = New System.Drawing.Point(12, 16)
        Me.ScoHv1RadioButton.Name = "ScoHv1RadioButton"
        Me.ScoHv1RadioButton.Size = New System.Drawing.Size(44, 17)
        Me.ScoHv1RadioButton.TabIndex = 0
        Me.ScoHv1RadioButton.TabStop = True
        Me.ScoHv1RadioButton.Text = "HV1"
        Me.ScoHv1RadioButton.UseVisualStyleBackColor = True
        '
        'VoiceSettingsGroupBox
        '
        Me.VoiceSettingsGroupBox.Controls.Add(Me.ALawRadioButton)
        Me.VoiceSettingsGroupBox.Controls.Add(Me.uLawRadioButton)
        Me.VoiceSettingsGroupBox.Controls.Add(Me.CvsdRadioButton)
        Me.VoiceSettingsGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.VoiceSettingsGroupBox.Location = New System.Drawing.Point(216, 11)
        Me.VoiceSettingsGroupBox.Name = "VoiceSettingsGroupBox"
        Me.VoiceSettingsGroupBox.Size = New System.Drawing.Size(105, 114)
        Me.VoiceSettingsGroupBox.TabIndex = 1
        Me.VoiceSettingsGroupBox.TabStop = False
        Me.VoiceSettingsGroupBox.Text = "Voice Settings"
        '
        'ALawRadioButton
        '
        Me.ALawRadioButton.AutoSize = True
        Me.ALawRadioButton.ForeColor = System.Drawing.Color.Black
        Me.ALawRadioButton.Location = New System.Drawing.Point(12, 63)
        Me.ALawRadioButton.Name = "ALawRadioButton"
        Me.ALawRadioButton.Size = New System.Drawing.Size(55, 17)
        Me.ALawRadioButton.TabIndex = 2
        Me.ALawRadioButton.Text = "A-Law"
        Me.ALawRadioButton.UseVisualStyleBackColor = True
        '
        'uLawRadioButton
        '
        Me.uLawRadioButton.AutoSize = True
        Me.uLawRadioButton.ForeColor = System.Drawing.Color.Black
        Me.uLawRadioButton.Location = New System.Drawing.Point(12, 40)
        Me.uLawRadioButton.Name = "uLawRadioButton"
        Me.uLawRadioButton.Size = New System.Drawing.Size(54, 17)
        Me.uLawRadioButton.TabIndex = 1
        Me.uLawRadioButton.Text = "u-Law"
        Me.uLawRadioButton.UseVisualStyleBackColor = True
        '
        'CvsdRadioButton
        '
        Me.CvsdRadioButton.AutoSize = True
        Me.CvsdRadioButton.Checked = True
        Me.CvsdRadioButton.ForeColor = System.Drawing.Color.Black
        Me.CvsdRadioButton.Location = New System.Drawing.Point(12, 16)
        Me.CvsdRadioButton.Name = "CvsdRadioButton"
        Me.CvsdRadioButton.Size = New System.Drawing.Size(51, 17)
        Me.CvsdRadioButton.TabIndex = 0
        Me.CvsdRadioButton.TabStop = True
        Me.CvsdRadioButton.Text = "CVSD"
        Me.CvsdRadioButton.UseVisualStyleBackColor = True
        '
        'CancelButton
        '
        Me.CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton.Location = New System.Drawing.Point(244, 200)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(77, 22)
        Me.CancelButton.TabIndex = 5
        Me.CancelButton.Text = "Cancel"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'OKButton
        '
        Me.OKButton.Location = New System.Drawing.Point(160, 200)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(77, 22)
        Me.OKButton.TabIndex = 4
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'DUTSpeakerLevelGroupBox
        '
        Me.DUTSpeakerLevelGroupBox.Controls.Add(Me.DUTSpeakerLevelLabel)
        Me.DUTSpeakerLevelGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.DUTSpeakerLevelGroupBox.Location = New System.Drawing.Point(11, 131)
        Me.DUTSpeakerLevelGroupBox.Name = "DUTSpeakerLevelGroupBox"
        Me.DUTSpeakerLevelGroupBox.Size = New System.Drawing.Size(149, 53)
        Me.DUTSpeakerLevelGroupBox.TabIndex = 2
        Me.DUTSpeakerLevelGroupBox.TabStop = False
        Me.DUTSpeakerLevelGroupBox.Text = "DUT Speaker Level"
        '
        'DUTSpeakerLevelLabel
        '
        Me.DUTSpeakerLevelLabel.AutoSize = True
        Me.DUTSpeakerLevelLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DUTSpeakerLevelLabel.ForeColor = System.Drawing.Color.Black
        Me.DUTSpeakerLevelLabel.Location = New System.Drawing.Point(69, 26)
        Me.DUTSpeakerLevelLabel.Name = "DUTSpeakerLevelLabel"
        Me.DUTSpeakerLevelLabel.Size = New System.Drawing.Size(19, 13)
        Me.DUTSpeakerLevelLabel.TabIndex = 0
        Me.DUTSpeakerLevelLabel.Text = "10"
        '
        'DUTMicrophoneLevelGroupBox
        '
        Me.DUTMicrophoneLevelGroupBox.Controls.Add(Me.DUTMicrophoneLevelLabel)
        Me.DUTMicrophoneLevelGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.DUTMicrophoneLevelGroupBox.Location = New System.Drawing.Point(173, 131)
        Me.DUTMicrophoneLevelGroupBox.Name = "DUTMicrophoneLevelGroupBox"
        Me.DUTMicrophoneLevelGroupBox.Size = New System.Drawing.Size(149, 53)
        Me.DUTMicrophoneLevelGroupBox.TabIndex = 3
        Me.DUTMicrophoneLevelGroupBox.TabStop = False
        Me.DUTMicrophoneLevelGroupBox.Text = "DUT Microphone Level"
        '
        'DUTMicrophoneLevelLabel
        '
        Me.DUTMicrophoneLevelLabel.AutoSize = True
        Me.DUTMicrophoneLevelLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DUTMicrophoneLevelLabel.ForeColor = System.Drawing.Color.Black
        Me.DUTMicrophoneLevelLabel.Location = New System.Drawing.Point(68, 26)
        Me.DUTMicrophoneLevelLabel.Name = "DUTMicrophoneLevelLabel"
        Me.DUTMicrophoneLevelLabel.Size = New System.Drawing.Size(13, 13)
        Me.DUTMicrophoneLevelLabel.TabIndex = 0
        Me.DUTMicrophoneLevelLabel.Text = "8"
        '
        'AdvancedSCOConfigurationForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(331, 233)
        Me.Controls.Add(Me.DUTMicrophoneLevelGroupBox)
        Me.Controls.Add(Me.DUTSpeakerLevelGroupBox)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.VoiceSettingsGroupBox)
        Me.Controls.Add(Me.PacketTypeGroupBox)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AdvancedSCOConfigurationForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Advanced SCO Configuration"
        Me.PacketTypeGroupBox.ResumeLayout(False)
        Me.PacketTypeGroupBox.PerformLayout()
        Me.VoiceSettingsGroupBox.ResumeLayout(False)
        Me.VoiceSettingsGroupBox.PerformLayout()
        Me.DUTSpeakerLevelGroupBox.ResumeLayout(False)
        Me.DUTSpeakerLevelGroupBox.PerformLayout()
        Me.DUTMicrophoneLevelGroupBox.ResumeLayout(False)
        Me.DUTMicrophoneLevelGroupBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PacketTypeGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents ScoHv1RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents ScoHv2RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents ScoHv3RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents EdrEsco3ev5RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents EdrEsco2ev5RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents EdrEsco3ev3RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents EdrEsco2ev3RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents EscoEv5RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents EscoEv4RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents EscoEv3RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents VoiceSettingsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents ALawRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents uLawRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents CvsdRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents DUTSpeakerLevelGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents DUTMicrophoneLevelGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents DUTSpeakerLevelLabel As System.Windows.Forms.Label
    Friend WithEvents DUTMicrophoneLevelLabel As System.Windows.Forms.Label
End Class
