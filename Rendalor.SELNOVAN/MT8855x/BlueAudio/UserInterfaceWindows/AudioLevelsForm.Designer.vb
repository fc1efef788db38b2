Namespace MT8855x.BlueAudio.UserInterfaceWindows
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AudioLevelsForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AudioLevelsForm))
        Me.MT8855ALevelsGroupBox = New System.Windows.Forms.GroupBox
        Me.MT8855AMonitorVolumeLabel = New System.Windows.Forms.Label
        Me.MT8855AMonitorVolumeUnitsLabel = New System.Windows.Forms.Label
        Me.MT8855ALineOutSpeakerLevelLabel = New System.Windows.Forms.Label
        Me.MT8855AMonitorVolumeTextBox = New System.Windows.Forms.TextBox
        Me.MT8855ALineOutSpeakerLevelTextBox = New System.Windows.Forms.TextBox
        Me.MT8855AMonitorVolumeTrackBar = New System.Windows.Forms.TrackBar
        Me.MT8855ALineOutSpeakerLevelTrackBar = New System.Windows.Forms.TrackBar
        Me.MT8855ALineOutSpeakerLevelUnitsLabel = New System.Windows.Forms.Label
        Me.DUTLevelsGroupBox = New System.Windows.Forms.GroupBox
        Me.DUTMicrophoneLevelLabel = New System.Windows.Forms.Label
        Me.DUTSpeakerLevelLabel = New System.Windows.Forms.Label
        Me.DUTMicrophoneLevelTextBox = New System.Windows.Forms.TextBox
        Me.DUTSpeakerLevelTextBox = New System.Windows.Forms.TextBox
        Me.DutMicrophoneLevelTrackBar = New System.Windows.Forms.TrackBar
        Me.DutSpeakerLevelTrackBar = New System.Windows.Forms.TrackBar
        Me.MT8855ALevelsGroupBox.SuspendLayout()
        CType(Me.MT8855AMonitorVolumeTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MT8855ALineOutSpeakerLevelTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DUTLevelsGroupBox.SuspendLayout()
        CType(Me.DutMicrophoneLevelTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DutSpeakerLevelTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MT8855ALevelsGroupBox
        '
        Me.MT8855ALevelsGroupBox.Controls.Add(Me.MT8855AMonitorVolumeLabel)
        Me.MT8855ALevelsGroupBox.Controls.Add(Me.MT8855AMonitorVolumeUnitsLabel)
        Me.MT8855ALevelsGroupBox.Controls.Add(Me.MT8855ALineOutSpeakerLevelLabel)
        Me.MT8855ALevelsGroupBox.Controls.Add(Me.MT8855AMonitorVolumeTextBox)
        Me.MT8855ALevelsGroupBox.Controls.Add(Me.MT8855ALineOutSpeakerLevelTextBox)
        Me.MT8855ALevelsGroupBox.Controls.Add(Me.MT8855AMonitorVolumeTrackBar)
        Me.MT8855ALevelsGroupBox.Controls.Add(Me.MT8855ALineOutSpeakerLevelTrackBar)
        Me.MT8855ALevelsGroupBox.Controls.Add(Me.MT8855ALineOutSpeakerLevelUnitsLabel)
        Me.MT8855ALevelsGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.MT8855ALevelsGroupBox.Location = New System.Drawing.Point(12, 12)
        Me.MT8855ALevelsGroupBox.Name = "MT8855ALevelsGroupBox"
        Me.MT8855ALevelsGroupBox.Size = New System.Drawing.Size(160, 190)
        Me.MT8855ALevelsGroupBox.TabIndex = 16
        Me.MT8855ALevelsGroupBox.TabStop = False
        Me.MT8855ALevelsGroupBox.Text = "MT8855A Levels"
        '
        'MT8855AMonitorVolumeLabel
        '
        Me.MT8855AMonitorVolumeLabel.AutoSize = True
        Me.MT8855AMonitorVolumeLabel.ForeColor = System.Drawing.Color.Black
        Me.MT8855AMonitorVolumeLabel.Location = New System.Drawing.Point(99, 16)
        Me.MT8855AMonitorVolumeLabel.Name = "MT8855AMonitorVolumeLabel"
        Me.MT8855AMonitorVolumeLabel.Size = New System.Drawing.Size(43, 13)
        Me.MT8855AMonitorVolumeLabel.TabIndex = 19
        Me.MT8855AMonitorVolumeLabel.Text = "Monitor"
        '
        'MT8855AMonitorVolumeUnitsLabel
        '
        Me.MT8855AMonitorVolumeUnitsLabel.AutoSize = True
        Me.MT8855AMonitorVolumeUnitsLabel.ForeColor = System.Drawing.Color.Black
        Me.MT8855AMonitorVolumeUnitsLabel.Location = New System.Drawing.Point(138, 158)
        Me.MT8855AMonitorVolumeUnitsLabel.Name = "MT8855AMonitorVolumeUnitsLabel"
        Me.MT8855AMonitorVolumeUnitsLabel.Size = New System.Drawing.Size(18, 13)
        Me.MT8855AMonitorVolumeUnitsLabel.TabIndex = 17
        Me.MT8855AMonitorVolumeUnitsLabel.Text = "%"
        '
        'MT8855ALineOutSpeakerLevelLabel
        '
        Me.MT8855ALineOutSpeakerLevelLabel.AutoSize = True
        Me.MT8855ALineOutSpeakerLevelLabel.ForeColor = System.Drawing.Color.Black
        Me.MT8855ALineOutSpeakerLevelLabel.Location = New System.Drawing.Point(8, 16)
        Me.MT8855ALineOutSpeakerLevelLabel.Name = "MT8855ALineOutSpeakerLevelLabel"
        Me.MT8855ALineOutSpeakerLevelLabel.Size = New System.Drawing.Size(46, 13)
        Me.MT8855ALineOutSpeakerLevelLabel.TabIndex = 14
        Me.MT8855ALineOutSpeakerLevelLabel.Text = "Speaker"
        '
        'MT8855AMonitorVolumeTextBox
        '
        Me.MT8855AMonitorVolumeTextBox.Location = New System.Drawing.Point(100, 155)
        Me.MT8855AMonitorVolumeTextBox.Name = "MT8855AMonitorVolumeTextBox"
        Me.MT8855AMonitorVolumeTextBox.ReadOnly = True
        Me.MT8855AMonitorVolumeTextBox.Size = New System.Drawing.Size(32, 21)
        Me.MT8855AMonitorVolumeTextBox.TabIndex = 15
        '
        'MT8855ALineOutSpeakerLevelTextBox
        '
        Me.MT8855ALineOutSpeakerLevelTextBox.Location = New System.Drawing.Point(11, 155)
        Me.MT8855ALineOutSpeakerLevelTextBox.Name = "MT8855ALineOutSpeakerLevelTextBox"
        Me.MT8855ALineOutSpeakerLevelTextBox.ReadOnly = True
        Me.MT8855ALineOutSpeakerLevelTextBox.Size = New System.Drawing.Size(35, 21)
        Me.MT8855ALineOutSpeakerLevelTextBox.TabIndex = 14
        '
        'MT8855AMonitorVolumeTrackBar
        '
        Me.MT8855AMonitorVolumeTrackBar.AutoSize = False
        Me.MT8855AMonitorVolumeTrackBar.Location = New System.Drawing.Point(100, 32)
        Me.MT8855AMonitorVolumeTrackBar.Name = "MT8855AMonitorVolumeTrackBar"
        Me.MT8855AMonitorVolumeTrackBar.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.MT8855AMonitorVolumeTrackBar.Size = New System.Drawing.Size(32, 122)
        Me.MT8855AMonitorVolumeTrackBar.TabIndex = 14
        Me.MT8855AMonitorVolumeTrackBar.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        '
        'MT8855ALineOutSpeakerLevelTrackBar
        '
        Me.MT8855ALineOutSpeakerLevelTrackBar.AutoSize = False
        Me.MT8855ALineOutSpeakerLevelTrackBar.Location = New System.Drawing.Point(11, 32)
        Me.MT8855ALineOutSpeakerLevelTrackBar.Name = "MT8855ALineOutSpeakerLevelTrackBar"
        Me.MT8855ALineOutSpeakerLevelTrackBar.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.MT8855ALineOutSpeakerLevelTrackBar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.MT8855ALineOutSpeakerLevelTrackBar.Size = New System.Drawing.Size(32, 122)
        Me.MT8855ALineOutSpeakerLevelTrackBar.TabIndex = 13
        Me.MT8855ALineOutSpeakerLevelTrackBar.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        '
        'MT8855ALineOutSpeakerLevelUnitsLabel
        '
        Me.MT8855ALineOutSpeakerLevelUnitsLabel.AutoSize = True
        Me.MT8855ALineOutSpeakerLevelUnitsLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MT8855ALineOutSpeakerLevelUnitsLabel.ForeColor = System.Drawing.Color.Black
        Me.MT8855ALineOutSpeakerLevelUnitsLabel.Location = New System.Drawing.Point(52, 158)
        Me.MT8855ALineOutSpeakerLevelUnitsLabel.Name = "MT8855ALineOutSpeakerLevelUnitsLabel"
        Me.MT8855ALineOutSpeakerLevelUnitsLabel.Size = New System.Drawing.Size(37, 13)
        Me.MT8855ALineOutSpeakerLevelUnitsLabel.TabIndex = 18
        Me.MT8855ALineOutSpeakerLevelUnitsLabel.Text = "V RMS"
        '
        'DUTLevelsGroupBox
        '
        Me.DUTLevelsGroupBox.Controls.Add(Me.DUTMicrophoneLevelLabel)
        Me.DUTLevelsGroupBox.Controls.Add(Me.DUTSpeakerLevelLabel)
        Me.DUTLevelsGroupBox.Controls.Add(Me.DUTMicrophoneLevelTextBox)
        Me.DUTLevelsGroupBox.Controls.Add(Me.DUTSpeakerLevelTextBox)
        Me.DUTLevelsGroupBox.Controls.Add(Me.DutMicrophoneLevelTrackBar)
        Me.DUTLevelsGroupBox.Controls.Add(Me.DutSpeakerLevelTrackBar)
        Me.DUTLevelsGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.DUTLevelsGroupBox.Location = New System.Drawing.Point(41, 113)
        Me.DUTLevelsGroupBox.Name = "DUTLevelsGroupBox"
        Me.DUTLevelsGroupBox.Size = New System.Drawing.Size(109, 190)
        Me.DUTLevelsGroupBox.TabIndex = 15
        Me.DUTLevelsGroupBox.TabStop = False
        Me.DUTLevelsGroupBox.Text = "DUT Levels"
        Me.DUTLevelsGroupBox.Visible = False
        '
        'DUTMicrophoneLevelLabel
        '
        Me.DUTMicrophoneLevelLabel.AutoSize = True
        Me.DUTMicrophoneLevelLabel.ForeColor = System.Drawing.Color.Black
        Me.DUTMicrophoneLevelLabel.Location = New System.Drawing.Point(70, 16)
        Me.DUTMicrophoneLevelLabel.Name = "DUTMicrophoneLevelLabel"
        Me.DUTMicrophoneLevelLabel.Size = New System.Drawing.Size(22, 13)
        Me.DUTMicrophoneLevelLabel.TabIndex = 16
        Me.DUTMicrophoneLevelLabel.Text = "Mic"
        '
        'DUTSpeakerLevelLabel
        '
        Me.DUTSpeakerLevelLabel.AutoSize = True
        Me.DUTSpeakerLevelLabel.ForeColor = System.Drawing.Color.Black
        Me.DUTSpeakerLevelLabel.Location = New System.Drawing.Point(8, 16)
        Me.DUTSpeakerLevelLabel.Name = "DUTSpeakerLevelLabel"
        Me.DUTSpeakerLevelLabel.Size = New System.Drawing.Size(46, 13)
        Me.DUTSpeakerLevelLabel.TabIndex = 14
        Me.DUTSpeakerLevelLabel.Text = "Speaker"
        '
        'DUTMicrophoneLevelTextBox
        '
        Me.DUTMicrophoneLevelTextBox.Location = New System.Drawing.Point(62, 155)
        Me.DUTMicrophoneLevelTextBox.Name = "DUTMicrophoneLevelTextBox"
        Me.DUTMicrophoneLevelTextBox.ReadOnly = True
        Me.DUTMicrophoneLevelTextBox.Size = New System.Drawing.Size(32, 21)
        Me.DUTMicrophoneLevelTextBox.TabIndex = 15
        '
        'DUTSpeakerLevelTextBox
        '
        Me.DUTSpeakerLevelTextBox.Location = New System.Drawing.Point(11, 155)
        Me.DUTSpeakerLevelTextBox.Name = "DUTSpeakerLevelTextBox"
        Me.DUTSpeakerLevelTextBox.ReadOnly = True
        Me.DUTSpeakerLevelTextBox.Size = New System.Drawing.Size(32, 21)
        Me.DUTSpeakerLevelTextBox.TabIndex = 14
        '
        'DutMicrophoneLevelTrackBar
        '
        Me.DutMicrophoneLevelTrackBar.AutoSize = False
        Me.DutMicrophoneLevelTrackBar.Location = New System.Drawing.Point(62, 32)
        Me.DutMicrophoneLevelTrackBar.Name = "DutMicrophoneLevelTrackBar"
        Me.DutMicrophoneLevelTrackBar.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.DutMicrophoneLevelTrackBar.Size = New System.Drawing.Size(32, 122)
        Me.DutMicrophoneLevelTrackBar.TabIndex = 14
        Me.DutMicrophoneLevelTrackBar.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        '
        'DutSpeakerLevelTrackBar
        '
        Me.DutSpeakerLevelTrackBar.AutoSize = False
        Me.DutSpeakerLevelTrackBar.Location = New System.Drawing.Point(11, 32)
        Me.DutSpeakerLevelTrackBar.Name = "DutSpeakerLevelTrackBar"
        Me.DutSpeakerLevelTrackBar.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.DutSpeakerLevelTrackBar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DutSpeakerLevelTrackBar.Size = New System.Drawing.Size(32, 122)
        Me.DutSpeakerLevelTrackBar.TabIndex = 13
        Me.DutSpeakerLevelTrackBar.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        '
        'AudioLevelsForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(180, 212)
        Me.Controls.Add(Me.MT8855ALevelsGroupBox)
        Me.Controls.Add(Me.DUTLevelsGroupBox)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AudioLevelsForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Audio Levels"
        Me.TopMost = True
        Me.MT8855ALevelsGroupBox.ResumeLayout(False)
        Me.MT8855ALevelsGroupBox.PerformLayout()
        CType(Me.MT8855AMonitorVolumeTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MT8855ALineOutSpeakerLevelTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DUTLevelsGroupBox.ResumeLayout(False)
        Me.DUTLevelsGroupBox.PerformLayout()
        CType(Me.DutMicrophoneLevelTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DutSpeakerLevelTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MT8855ALevelsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents MT8855AMonitorVolumeLabel As System.Windows.Forms.Label
    Friend WithEvents MT8855ALineOutSpeakerLevelUnitsLabel As System.Windows.Forms.Label
    Friend WithEvents MT8855AMonitorVolumeUnitsLabel As System.Windows.Forms.Label
    Friend WithEvents MT8855ALineOutSpeakerLevelLabel As System.Windows.Forms.Label
    Friend WithEvents MT8855AMonitorVolumeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MT8855ALineOutSpeakerLevelTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MT8855AMonitorVolumeTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents MT8855ALineOutSpeakerLevelTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents DUTLevelsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents DUTMicrophoneLevelLabel As System.Windows.Forms.Label
    Friend WithEvents DUTSpeakerLevelLabel As System.Windows.Forms.Label
    Friend WithEvents DUTMicrophoneLevelTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DUTSpeakerLevelTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DutMicrophoneLevelTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents DutSpeakerLevelTrackBar As System.Windows.Forms.TrackBar
End Class
End Namespace
