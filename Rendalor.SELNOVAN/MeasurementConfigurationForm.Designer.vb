Partial Class MeasurementConfigurationForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MeasurementConfigurationForm))
        Me.CancelButton = New System.Windows.Forms.Button
        Me.OKButton = New System.Windows.Forms.Button
        Me.MeasurementConfigurationGroupBox = New System.Windows.Forms.GroupBox
        Me.SettingsTabControl = New System.Windows.Forms.TabControl
        Me.SettingsTab = New System.Windows.Forms.TabPage
        Me.RunPesqCalButton = New System.Windows.Forms.Button
        Me.PesqCalInfoGroupBox = New System.Windows.Forms.GroupBox
        Me.CalTimeDataLabel = New System.Windows.Forms.Label
        Me.CalDateDataLabel = New System.Windows.Forms.Label
        Me.CalSourceDataLabel = New System.Windows.Forms.Label
        Me.CalTypeDataLabel = New System.Windows.Forms.Label
        Me.CalTimeLabel = New System.Windows.Forms.Label
        Me.CalDateLabel = New System.Windows.Forms.Label
        Me.CalSourceLabel = New System.Windows.Forms.Label
        Me.CalTypeLabel = New System.Windows.Forms.Label
        Me.PesqCalFileInfoLabel = New System.Windows.Forms.Label
        Me.PesqRefFileInfoLabel = New System.Windows.Forms.Label
        Me.PesqCalFileButton = New System.Windows.Forms.Button
        Me.PesqRefFileButton = New System.Windows.Forms.Button
        Me.RemoveButton = New System.Windows.Forms.Button
        Me.AddButton = New System.Windows.Forms.Button
        Me.LimitsTab = New System.Windows.Forms.TabPage
        Me.NumericMeasurementsSummaryGroupBox = New System.Windows.Forms.GroupBox
        Me.MeasurementResolutionLabel = New System.Windows.Forms.Label
        Me.FftResolutionComboBox = New System.Windows.Forms.ComboBox
        Me.ReferenceFrequencyUnitsComboBox = New System.Windows.Forms.ComboBox
        Me.ReferenceFrequencyTextBox = New System.Windows.Forms.TextBox
        Me.ReferenceFrequencyLabel = New System.Windows.Forms.Label
        Me.GraphicalMeasurementsSummaryGroupBox = New System.Windows.Forms.GroupBox
        Me.GraphicalMeasNotSupportedLabel = New System.Windows.Forms.Label
        Me.refOpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.calOpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.MeasurementConfigurationGroupBox.SuspendLayout()
        Me.SettingsTabControl.SuspendLayout()
        Me.SettingsTab.SuspendLayout()
        Me.PesqCalInfoGroupBox.SuspendLayout()
        Me.NumericMeasurementsSummaryGroupBox.SuspendLayout()
        Me.GraphicalMeasurementsSummaryGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'CancelButton
        '
        Me.CancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton.Location = New System.Drawing.Point(787, 493)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(77, 22)
        Me.CancelButton.TabIndex = 9
        Me.CancelButton.Text = "Cancel"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'OKButton
        '
        Me.OKButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OKButton.Location = New System.Drawing.Point(704, 493)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(77, 22)
        Me.OKButton.TabIndex = 8
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'MeasurementConfigurationGroupBox
        '
        Me.MeasurementConfigurationGroupBox.AutoSize = True
        Me.MeasurementConfigurationGroupBox.Controls.Add(Me.SettingsTabControl)
        Me.MeasurementConfigurationGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.MeasurementConfigurationGroupBox.Location = New System.Drawing.Point(340, 12)
        Me.MeasurementConfigurationGroupBox.Name = "MeasurementConfigurationGroupBox"
        Me.MeasurementConfigurationGroupBox.Size = New System.Drawing.Size(517, 475)
        Me.MeasurementConfigurationGroupBox.TabIndex = 10
        Me.MeasurementConfigurationGroupBox.TabStop = False
        Me.MeasurementConfigurationGroupBox.Text = "Selected Measurement Configuration"
        '
        'SettingsTabControl
        '
        Me.SettingsTabControl.Controls.Add(Me.SettingsTab)
        Me.SettingsTabControl.Controls.Add(Me.LimitsTab)
        Me.SettingsTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SettingsTabControl.Location = New System.Drawing.Point(3, 17)
        Me.SettingsTabControl.Name = "SettingsTabControl"
        Me.SettingsTabControl.SelectedIndex = 0
        Me.SettingsTabControl.Size = New System.Drawing.Size(511, 455)
        Me.SettingsTabControl.TabIndex = 0
        '
        'SettingsTab
        '
        Me.SettingsTab.Controls.Add(Me.RunPesqCalButton)
        Me.SettingsTab.Controls.Add(Me.PesqCalInfoGroupBox)
        Me.SettingsTab.Controls.Add(Me.PesqCalFileInfoLabel)
        Me.SettingsTab.Controls.Add(Me.PesqRefFileInfoLabel)
        Me.SettingsTab.Controls.Add(Me.PesqCalFileButton)
        Me.SettingsTab.Controls.Add(Me.PesqRefFileButton)
        Me.SettingsTab.Controls.Add(Me.RemoveButton)
        Me.SettingsTab.Controls.Add(Me.AddButton)
        Me.SettingsTab.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SettingsTab.Location = New System.Drawing.Point(4, 22)
        Me.SettingsTab.Name = "SettingsTab"
        Me.SettingsTab.Padding = New System.Windows.Forms.Padding(3)
        Me.SettingsTab.Size = New System.Drawing.Size(503, 429)
        Me.SettingsTab.TabIndex = 0
        Me.SettingsTab.Text = "Settings"
        Me.SettingsTab.UseVisualStyleBackColor = True
        '
        'RunPesqCalButton
        '
        Me.RunPesqCalButton.Location = New System.Drawing.Point(6, 76)
        Me.RunPesqCalButton.Name = "RunPesqCalButton"
        Me.RunPesqCalButton.Size = New System.Drawing.Size(100, 23)
        Me.RunPesqCalButton.TabIndex = 7
        Me.RunPesqCalButton.Text = "PESQ Calibration"
        Me.RunPesqCalButton.UseVisualStyleBackColor = True
        '
        'PesqCalInfoGroupBox
        '
        Me.PesqCalInfoGroupBox.Controls.Add(Me.CalTimeDataLabel)
        Me.PesqCalInfoGroupBox.Controls.Add(Me.CalDateDataLabel)
        Me.PesqCalInfoGroupBox.Controls.Add(Me.CalSourceDataLabel)
        Me.PesqCalInfoGroupBox.Controls.Add(Me.CalTypeDataLabel)
        Me.PesqCalInfoGroupBox.Controls.Add(Me.CalTimeLabel)
        Me.PesqCalInfoGroupBox.Controls.Add(Me.CalDateLabel)
        Me.PesqCalInfoGroupBox.Controls.Add(Me.CalSourceLabel)
        Me.PesqCalInfoGroupBox.Controls.Add(Me.CalTypeLabel)
        Me.PesqCalInfoGroupBox.Location = New System.Drawing.Point(62, 210)
        Me.PesqCalInfoGroupBox.Name = "PesqCalInfoGroupBox"
        Me.PesqCalInfoGroupBox.Size = New System.Drawing.Size(278, 107)
        Me.PesqCalInfoGroupBox.TabIndex = 6
        Me.PesqCalInfoGroupBox.TabStop = False
        Me.PesqCalInfoGroupBox.Text = "Calibration Information"
        '
        'CalTimeDataLabel
        '
        Me.CalTimeDataLabel.AutoSize = True
        Me.CalTimeDataLabel.Location = New System.Drawing.Point(56, 83)
        Me.CalTimeDataLabel.Name = "CalTimeDataLabel"
        Me.CalTimeDataLabel.Size = New System.Drawing.Size(11, 13)
        Me.CalTimeDataLabel.TabIndex = 7
        Me.CalTimeDataLabel.Text = "-"
        '
        'CalDateDataLabel
        '
        Me.CalDateDataLabel.AutoSize = True
        Me.CalDateDataLabel.Location = New System.Drawing.Point(56, 61)
        Me.CalDateDataLabel.Name = "CalDateDataLabel"
        Me.CalDateDataLabel.Size = New System.Drawing.Size(11, 13)
        Me.CalDateDataLabel.TabIndex = 6
        Me.CalDateDataLabel.Text = "-"
        '
        'CalSourceDataLabel
        '
        Me.CalSourceDataLabel.AutoSize = True
        Me.CalSourceDataLabel.Location = New System.Drawing.Point(56, 39)
        Me.CalSourceDataLabel.Name = "CalSourceDataLabel"
        Me.CalSourceDataLabel.Size = New System.Drawing.Size(11, 13)
        Me.CalSourceDataLabel.TabIndex = 5
        Me.CalSourceDataLabel.Text = "-"
        '
        'CalTypeDataLabel
        '
        Me.CalTypeDataLabel.AutoSize = True
        Me.CalTypeDataLabel.Location = New System.Drawing.Point(56, 17)
        Me.CalTypeDataLabel.Name = "CalTypeDataLabel"
        Me.CalTypeDataLabel.Size = New System.Drawing.Size(11, 13)
        Me.CalTypeDataLabel.TabIndex = 4
        Me.CalTypeDataLabel.Text = "-"
        '
        'CalTimeLabel
        '
        Me.CalTimeLabel.AutoSize = True
        Me.CalTimeLabel.Location = New System.Drawing.Point(6, 83)
        Me.CalTimeLabel.Name = "CalTimeLabel"
        Me.CalTimeLabel.Size = New System.Drawing.Size(33, 13)
        Me.CalTimeLabel.TabIndex = 3
        Me.CalTimeLabel.Text = "Time:"
        '
        'CalDateLabel
        '
        Me.CalDateLabel.AutoSize = True
        Me.CalDateLabel.Location = New System.Drawing.Point(6, 61)
        Me.CalDateLabel.Name = "CalDateLabel"
        Me.CalDateLabel.Size = New System.Drawing.Size(34, 13)
        Me.CalDateLabel.TabIndex = 2
        Me.CalDateLabel.Text = "Date:"
        '
        'CalSourceLabel
        '
        Me.CalSourceLabel.AutoSize = True
        Me.CalSourceLabel.Location = New System.Drawing.Point(6, 39)
        Me.CalSourceLabel.Name = "CalSourceLabel"
        Me.CalSourceLabel.Size = New System.Drawing.Size(45, 13)
        Me.CalSourceLabel.TabIndex = 1
        Me.CalSourceLabel.Text = "Output:"
        '
        'CalTypeLabel
        '
        Me.CalTypeLabel.AutoSize = True
        Me.CalTypeLabel.Location = New System.Drawing.Point(6, 17)
        Me.CalTypeLabel.Name = "CalTypeLabel"
        Me.CalTypeLabel.Size = New System.Drawing.Size(35, 13)
        Me.CalTypeLabel.TabIndex = 0
        Me.CalTypeLabel.Text = "Type:"
        '
        'PesqCalFileInfoLabel
        '
        Me.PesqCalFileInfoLabel.AutoSize = True
        Me.PesqCalFileInfoLabel.Location = New System.Drawing.Point(118, 52)
        Me.PesqCalFileInfoLabel.Name = "PesqCalFileInfoLabel"
        Me.PesqCalFileInfoLabel.Size = New System.Drawing.Size(93, 13)
        Me.PesqCalFileInfoLabel.TabIndex = 5
        Me.PesqCalFileInfoLabel.Text = "PESQ Cal File Info"
        '
        'PesqRefFileInfoLabel
        '
        Me.PesqRefFileInfoLabel.AutoSize = True
        Me.PesqRefFileInfoLabel.Location = New System.Drawing.Point(118, 23)
        Me.PesqRefFileInfoLabel.Name = "PesqRefFileInfoLabel"
        Me.PesqRefFileInfoLabel.Size = New System.Drawing.Size(95, 13)
        Me.PesqRefFileInfoLabel.TabIndex = 4
        Me.PesqRefFileInfoLabel.Text = "PESQ Ref File Info"
        '
        'PesqCalFileButton
        '
        Me.PesqCalFileButton.Location = New System.Drawing.Point(6, 47)
        Me.PesqCalFileButton.Name = "PesqCalFileButton"
        Me.PesqCalFileButton.Size = New System.Drawing.Size(100, 23)
        Me.PesqCalFileButton.TabIndex = 3
        Me.PesqCalFileButton.Text = "Calibration File"
        Me.PesqCalFileButton.UseVisualStyleBackColor = True
        '
        'PesqRefFileButton
        '
        Me.PesqRefFileButton.Location = New System.Drawing.Point(6, 18)
        Me.PesqRefFileButton.Name = "PesqRefFileButton"
        Me.PesqRefFileButton.Size = New System.Drawing.Size(100, 23)
        Me.PesqRefFileButton.TabIndex = 2
        Me.PesqRefFileButton.Text = "Reference File"
        Me.PesqRefFileButton.UseVisualStyleBackColor = True
        '
        'RemoveButton
        '
        Me.RemoveButton.Location = New System.Drawing.Point(372, 208)
        Me.RemoveButton.Name = "RemoveButton"
        Me.RemoveButton.Size = New System.Drawing.Size(75, 23)
        Me.RemoveButton.TabIndex = 1
        Me.RemoveButton.Text = "Remove"
        Me.RemoveButton.UseVisualStyleBackColor = True
        '
        'AddButton
        '
        Me.AddButton.Location = New System.Drawing.Point(372, 178)
        Me.AddButton.Name = "AddButton"
        Me.AddButton.Size = New System.Drawing.Size(75, 23)
        Me.AddButton.TabIndex = 0
        Me.AddButton.Text = "Add"
        Me.AddButton.UseVisualStyleBackColor = True
        '
        'LimitsTab
        '
        Me.LimitsTab.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LimitsTab.Location = New System.Drawing.Point(4, 22)
        Me.LimitsTab.Name = "LimitsTab"
        Me.LimitsTab.Padding = New System.Windows.Forms.Padding(3)
        Me.LimitsTab.Size = New System.Drawing.Size(503, 430)
        Me.LimitsTab.TabIndex = 1
        Me.LimitsTab.Text = "Limits"
        Me.LimitsTab.UseVisualStyleBackColor = True
        '
        'NumericMeasurementsSummaryGroupBox
        '
        Me.NumericMeasurementsSummaryGroupBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericMeasurementsSummaryGroupBox.Controls.Add(Me.MeasurementResolutionLabel)
        Me.NumericMeasurementsSummaryGroupBox.Controls.Add(Me.FftResolutionComboBox)
        Me.NumericMeasurementsSummaryGroupBox.Controls.Add(Me.ReferenceFrequencyUnitsComboBox)
        Me.NumericMeasurementsSummaryGroupBox.Controls.Add(Me.ReferenceFrequencyTextBox)
        Me.NumericMeasurementsSummaryGroupBox.Controls.Add(Me.ReferenceFrequencyLabel)
        Me.NumericMeasurementsSummaryGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.NumericMeasurementsSummaryGroupBox.Location = New System.Drawing.Point(11, 12)
        Me.NumericMeasurementsSummaryGroupBox.Name = "NumericMeasurementsSummaryGroupBox"
        Me.NumericMeasurementsSummaryGroupBox.Size = New System.Drawing.Size(323, 301)
        Me.NumericMeasurementsSummaryGroupBox.TabIndex = 11
        Me.NumericMeasurementsSummaryGroupBox.TabStop = False
        Me.NumericMeasurementsSummaryGroupBox.Text = "Numeric Measurements Summary"
        '
        'MeasurementResolutionLabel
        '
        Me.MeasurementResolutionLabel.AutoSize = True
        Me.MeasurementResolutionLabel.ForeColor = System.Drawing.Color.Black
        Me.MeasurementResolutionLabel.Location = New System.Drawing.Point(13, 45)
        Me.MeasurementResolutionLabel.Name = "MeasurementResolutionLabel"
        Me.MeasurementResolutionLabel.Size = New System.Drawing.Size(129, 13)
        Me.MeasurementResolutionLabel.TabIndex = 14
        Me.MeasurementResolutionLabel.Text = "Measurement Resolution:"
        Me.MeasurementResolutionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FftResolutionComboBox
        '
        Me.FftResolutionComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FftResolutionComboBox.FormattingEnabled = True
        Me.FftResolutionComboBox.Items.AddRange(New Object() {"Normal", "High"})
        Me.FftResolutionComboBox.Location = New System.Drawing.Point(146, 42)
        Me.FftResolutionComboBox.Name = "FftResolutionComboBox"
        Me.FftResolutionComboBox.Size = New System.Drawing.Size(94, 21)
        Me.FftResolutionComboBox.TabIndex = 13
        '
        'ReferenceFrequencyUnitsComboBox
        '
        Me.ReferenceFrequencyUnitsComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ReferenceFrequencyUnitsComboBox.Items.AddRange(New Object() {"Hz", "kHz"})
        Me.ReferenceFrequencyUnitsComboBox.Location = New System.Drawing.Point(196, 16)
        Me.ReferenceFrequencyUnitsComboBox.MaxDropDownItems = 2
        Me.ReferenceFrequencyUnitsComboBox.MaxLength = 3
        Me.ReferenceFrequencyUnitsComboBox.Name = "ReferenceFrequencyUnitsComboBox"
        Me.ReferenceFrequencyUnitsComboBox.Size = New System.Drawing.Size(44, 21)
        Me.ReferenceFrequencyUnitsComboBox.TabIndex = 13
        '
        'ReferenceFrequencyTextBox
        '
        Me.ReferenceFrequencyTextBox.Location = New System.Drawing.Point(146, 16)
        Me.ReferenceFrequencyTextBox.Name = "ReferenceFrequencyTextBox"
        Me.ReferenceFrequencyTextBox.Size = New System.Drawing.Size(43, 21)
        Me.ReferenceFrequencyTextBox.TabIndex = 13
        Me.ReferenceFrequencyTextBox.Text = "997"
        '
        'ReferenceFrequencyLabel
        '
        Me.ReferenceFrequencyLabel.AutoSize = True
        Me.ReferenceFrequencyLabel.ForeColor = System.Drawing.Color.Black
        Me.ReferenceFrequencyLabel.Location = New System.Drawing.Point(27, 19)
        Me.ReferenceFrequencyLabel.Name = "ReferenceFrequencyLabel"
        Me.ReferenceFrequencyLabel.Size = New System.Drawing.Size(115, 13)
        Me.ReferenceFrequencyLabel.TabIndex = 13
        Me.ReferenceFrequencyLabel.Text = "Reference Frequency:"
        Me.ReferenceFrequencyLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GraphicalMeasurementsSummaryGroupBox
        '
        Me.GraphicalMeasurementsSummaryGroupBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GraphicalMeasurementsSummaryGroupBox.Controls.Add(Me.GraphicalMeasNotSupportedLabel)
        Me.GraphicalMeasurementsSummaryGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.GraphicalMeasurementsSummaryGroupBox.Location = New System.Drawing.Point(11, 319)
        Me.GraphicalMeasurementsSummaryGroupBox.Name = "GraphicalMeasurementsSummaryGroupBox"
        Me.GraphicalMeasurementsSummaryGroupBox.Size = New System.Drawing.Size(323, 168)
        Me.GraphicalMeasurementsSummaryGroupBox.TabIndex = 12
        Me.GraphicalMeasurementsSummaryGroupBox.TabStop = False
        Me.GraphicalMeasurementsSummaryGroupBox.Text = "Graphical Measurements Summary"
        '
        'GraphicalMeasNotSupportedLabel
        '
        Me.GraphicalMeasNotSupportedLabel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GraphicalMeasNotSupportedLabel.ForeColor = System.Drawing.Color.Black
        Me.GraphicalMeasNotSupportedLabel.Location = New System.Drawing.Point(35, 33)
        Me.GraphicalMeasNotSupportedLabel.Name = "GraphicalMeasNotSupportedLabel"
        Me.GraphicalMeasNotSupportedLabel.Size = New System.Drawing.Size(216, 48)
        Me.GraphicalMeasNotSupportedLabel.TabIndex = 5
        Me.GraphicalMeasNotSupportedLabel.Text = "Graphical Measurements are not supported in Auto Test Mode."
        '
        'refOpenFileDialog
        '
        Me.refOpenFileDialog.Filter = "WAV files|*.wav|All files|*.*"
        Me.refOpenFileDialog.Title = "Select PESQ Reference File"
        '
        'calOpenFileDialog
        '
        Me.calOpenFileDialog.Filter = "PESQ Cal Files|*.pcd|All files|*.*"
        Me.calOpenFileDialog.Title = "Select PESQ Calibration File"
        '
        'MeasurementConfigurationForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(873, 524)
        Me.Controls.Add(Me.GraphicalMeasurementsSummaryGroupBox)
        Me.Controls.Add(Me.NumericMeasurementsSummaryGroupBox)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.MeasurementConfigurationGroupBox)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MeasurementConfigurationForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Measurements"
        Me.MeasurementConfigurationGroupBox.ResumeLayout(False)
        Me.SettingsTabControl.ResumeLayout(False)
        Me.SettingsTab.ResumeLayout(False)
        Me.SettingsTab.PerformLayout()
        Me.PesqCalInfoGroupBox.ResumeLayout(False)
        Me.PesqCalInfoGroupBox.PerformLayout()
        Me.NumericMeasurementsSummaryGroupBox.ResumeLayout(False)
        Me.NumericMeasurementsSummaryGroupBox.PerformLayout()
        Me.GraphicalMeasurementsSummaryGroupBox.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents MeasurementConfigurationGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents NumericMeasurementsSummaryGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents GraphicalMeasurementsSummaryGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents ReferenceFrequencyLabel As System.Windows.Forms.Label
    Friend WithEvents ReferenceFrequencyUnitsComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ReferenceFrequencyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MeasurementResolutionLabel As System.Windows.Forms.Label
    Friend WithEvents FftResolutionComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents GraphicalMeasNotSupportedLabel As System.Windows.Forms.Label
    Friend WithEvents SettingsTabControl As System.Windows.Forms.TabControl
    Friend WithEvents SettingsTab As System.Windows.Forms.TabPage
    Friend WithEvents LimitsTab As System.Windows.Forms.TabPage
    Friend WithEvents RemoveButton As System.Windows.Forms.Button

End Class
