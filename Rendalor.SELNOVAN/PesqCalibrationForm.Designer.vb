<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PesqCalibrationForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PesqCalibrationForm))
        Me.CalTypeGroupBox = New System.Windows.Forms.GroupBox
        Me.ManualCalRadioButton = New System.Windows.Forms.RadioButton
        Me.AutoCalRadioButton = New System.Windows.Forms.RadioButton
        Me.DummyPictureBox = New System.Windows.Forms.PictureBox
        Me.AutoCalResultGroupBox = New System.Windows.Forms.GroupBox
        Me.LevelDiffUnitsLabel = New System.Windows.Forms.Label
        Me.LevelDifferenceTextBox = New System.Windows.Forms.TextBox
        Me.LevelDifferenceLabel = New System.Windows.Forms.Label
        Me.FullScaleVoltageGroupBox = New System.Windows.Forms.GroupBox
        Me.FullScaleVoltageUnitsLabel = New System.Windows.Forms.Label
        Me.FullScaleVoltageTextBox = New System.Windows.Forms.TextBox
        Me.RunButton = New System.Windows.Forms.Button
        Me.SaveButton = New System.Windows.Forms.Button
        Me.ExitButton = New System.Windows.Forms.Button
        Me.StatusGroupBox = New System.Windows.Forms.GroupBox
        Me.StatusMsgTextBox = New System.Windows.Forms.TextBox
        Me.saveCalFileDialog = New System.Windows.Forms.SaveFileDialog
        Me.textBoxErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.AutoCalToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.CalTypeGroupBox.SuspendLayout()
        CType(Me.DummyPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AutoCalResultGroupBox.SuspendLayout()
        Me.FullScaleVoltageGroupBox.SuspendLayout()
        Me.StatusGroupBox.SuspendLayout()
        CType(Me.textBoxErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CalTypeGroupBox
        '
        Me.CalTypeGroupBox.Controls.Add(Me.ManualCalRadioButton)
        Me.CalTypeGroupBox.Controls.Add(Me.AutoCalRadioButton)
        Me.CalTypeGroupBox.Controls.Add(Me.DummyPictureBox)
        Me.CalTypeGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.CalTypeGroupBox.Location = New System.Drawing.Point(12, 12)
        Me.CalTypeGroupBox.Name = "CalTypeGroupBox"
        Me.CalTypeGroupBox.Size = New System.Drawing.Size(250, 50)
        Me.CalTypeGroupBox.TabIndex = 0
        Me.CalTypeGroupBox.TabStop = False
        Me.CalTypeGroupBox.Text = "Cal Type"
        '
        'ManualCalRadioButton
        '
        Me.ManualCalRadioButton.AutoSize = True
        Me.ManualCalRadioButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ManualCalRadioButton.Location = New System.Drawing.Point(100, 20)
        Me.ManualCalRadioButton.Name = "ManualCalRadioButton"
        Me.ManualCalRadioButton.Size = New System.Drawing.Size(59, 17)
        Me.ManualCalRadioButton.TabIndex = 1
        Me.ManualCalRadioButton.Text = "Manual"
        Me.ManualCalRadioButton.UseVisualStyleBackColor = True
        '
        'AutoCalRadioButton
        '
        Me.AutoCalRadioButton.AutoSize = True
        Me.AutoCalRadioButton.Checked = True
        Me.AutoCalRadioButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AutoCalRadioButton.Location = New System.Drawing.Point(6, 20)
        Me.AutoCalRadioButton.Name = "AutoCalRadioButton"
        Me.AutoCalRadioButton.Size = New System.Drawing.Size(73, 17)
        Me.AutoCalRadioButton.TabIndex = 0
        Me.AutoCalRadioButton.TabStop = True
        Me.AutoCalRadioButton.Text = "Automatic"
        Me.AutoCalRadioButton.UseVisualStyleBackColor = True
        '
        'DummyPictureBox
        '
        Me.DummyPictureBox.Location = New System.Drawing.Point(6, 20)
        Me.DummyPictureBox.Name = "DummyPictureBox"
        Me.DummyPictureBox.Size = New System.Drawing.Size(73, 19)
        Me.DummyPictureBox.TabIndex = 7
        Me.DummyPictureBox.TabStop = False
        Me.DummyPictureBox.Visible = False
        '
        'AutoCalResultGroupBox
        '
        Me.AutoCalResultGroupBox.Controls.Add(Me.LevelDiffUnitsLabel)
        Me.AutoCalResultGroupBox.Controls.Add(Me.LevelDifferenceTextBox)
        Me.AutoCalResultGroupBox.Controls.Add(Me.LevelDifferenceLabel)
        Me.AutoCalResultGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.AutoCalResultGroupBox.Location = New System.Drawing.Point(12, 68)
        Me.AutoCalResultGroupBox.Name = "AutoCalResultGroupBox"
        Me.AutoCalResultGroupBox.Size = New System.Drawing.Size(250, 54)
        Me.AutoCalResultGroupBox.TabIndex = 1
        Me.AutoCalResultGroupBox.TabStop = False
        Me.AutoCalResultGroupBox.Text = "Result"
        '
        'LevelDiffUnitsLabel
        '
        Me.LevelDiffUnitsLabel.AutoSize = True
        Me.LevelDiffUnitsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LevelDiffUnitsLabel.Location = New System.Drawing.Point(206, 23)
        Me.LevelDiffUnitsLabel.Name = "LevelDiffUnitsLabel"
        Me.LevelDiffUnitsLabel.Size = New System.Drawing.Size(19, 13)
        Me.LevelDiffUnitsLabel.TabIndex = 2
        Me.LevelDiffUnitsLabel.Text = "dB"
        '
        'LevelDifferenceTextBox
        '
        Me.LevelDifferenceTextBox.Location = New System.Drawing.Point(100, 20)
        Me.LevelDifferenceTextBox.Name = "LevelDifferenceTextBox"
        Me.LevelDifferenceTextBox.ReadOnly = True
        Me.LevelDifferenceTextBox.Size = New System.Drawing.Size(100, 21)
        Me.LevelDifferenceTextBox.TabIndex = 1
        '
        'LevelDifferenceLabel
        '
        Me.LevelDifferenceLabel.AutoSize = True
        Me.LevelDifferenceLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LevelDifferenceLabel.Location = New System.Drawing.Point(6, 23)
        Me.LevelDifferenceLabel.Name = "LevelDifferenceLabel"
        Me.LevelDifferenceLabel.Size = New System.Drawing.Size(88, 13)
        Me.LevelDifferenceLabel.TabIndex = 0
        Me.LevelDifferenceLabel.Text = "Level difference:"
        '
        'FullScaleVoltageGroupBox
        '
        Me.FullScaleVoltageGroupBox.Controls.Add(Me.FullScaleVoltageUnitsLabel)
        Me.FullScaleVoltageGroupBox.Controls.Add(Me.FullScaleVoltageTextBox)
        Me.FullScaleVoltageGroupBox.Location = New System.Drawing.Point(12, 68)
        Me.FullScaleVoltageGroupBox.Name = "FullScaleVoltageGroupBox"
        Me.FullScaleVoltageGroupBox.Size = New System.Drawing.Size(242, 54)
        Me.FullScaleVoltageGroupBox.TabIndex = 2
        Me.FullScaleVoltageGroupBox.TabStop = False
        Me.FullScaleVoltageGroupBox.Text = "Full Scale Voltage"
        '
        'FullScaleVoltageUnitsLabel
        '
        Me.FullScaleVoltageUnitsLabel.AutoSize = True
        Me.FullScaleVoltageUnitsLabel.Location = New System.Drawing.Point(115, 23)
        Me.FullScaleVoltageUnitsLabel.Name = "FullScaleVoltageUnitsLabel"
        Me.FullScaleVoltageUnitsLabel.Size = New System.Drawing.Size(13, 13)
        Me.FullScaleVoltageUnitsLabel.TabIndex = 3
        Me.FullScaleVoltageUnitsLabel.Text = "V"
        '
        'FullScaleVoltageTextBox
        '
        Me.FullScaleVoltageTextBox.Location = New System.Drawing.Point(9, 20)
        Me.FullScaleVoltageTextBox.Name = "FullScaleVoltageTextBox"
        Me.FullScaleVoltageTextBox.Size = New System.Drawing.Size(100, 21)
        Me.FullScaleVoltageTextBox.TabIndex = 2
        '
        'RunButton
        '
        Me.RunButton.Location = New System.Drawing.Point(12, 224)
        Me.RunButton.Name = "RunButton"
        Me.RunButton.Size = New System.Drawing.Size(75, 23)
        Me.RunButton.TabIndex = 3
        Me.RunButton.Text = "Run"
        Me.RunButton.UseVisualStyleBackColor = True
        '
        'SaveButton
        '
        Me.SaveButton.Location = New System.Drawing.Point(100, 224)
        Me.SaveButton.Name = "SaveButton"
        Me.SaveButton.Size = New System.Drawing.Size(75, 23)
        Me.SaveButton.TabIndex = 4
        Me.SaveButton.Text = "Save"
        Me.SaveButton.UseVisualStyleBackColor = True
        '
        'ExitButton
        '
        Me.ExitButton.Location = New System.Drawing.Point(187, 224)
        Me.ExitButton.Name = "ExitButton"
        Me.ExitButton.Size = New System.Drawing.Size(75, 23)
        Me.ExitButton.TabIndex = 5
        Me.ExitButton.Text = "Exit"
        Me.ExitButton.UseVisualStyleBackColor = True
        '
        'StatusGroupBox
        '
        Me.StatusGroupBox.Controls.Add(Me.StatusMsgTextBox)
        Me.StatusGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.StatusGroupBox.Location = New System.Drawing.Point(12, 128)
        Me.StatusGroupBox.Name = "StatusGroupBox"
        Me.StatusGroupBox.Size = New System.Drawing.Size(250, 85)
        Me.StatusGroupBox.TabIndex = 6
        Me.StatusGroupBox.TabStop = False
        Me.StatusGroupBox.Text = "Status"
        Me.StatusGroupBox.UseCompatibleTextRendering = True
        '
        'StatusMsgTextBox
        '
        Me.StatusMsgTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.StatusMsgTextBox.CausesValidation = False
        Me.StatusMsgTextBox.Location = New System.Drawing.Point(6, 20)
        Me.StatusMsgTextBox.Multiline = True
        Me.StatusMsgTextBox.Name = "StatusMsgTextBox"
        Me.StatusMsgTextBox.ReadOnly = True
        Me.StatusMsgTextBox.Size = New System.Drawing.Size(238, 59)
        Me.StatusMsgTextBox.TabIndex = 0
        Me.StatusMsgTextBox.TabStop = False
        Me.StatusMsgTextBox.Text = "Status messages here"
        '
        'saveCalFileDialog
        '
        Me.saveCalFileDialog.DefaultExt = "pcd"
        Me.saveCalFileDialog.Filter = "PESQ cal files|*.pcd"
        '
        'textBoxErrorProvider
        '
        Me.textBoxErrorProvider.ContainerControl = Me
        '
        'AutoCalToolTip
        '
        Me.AutoCalToolTip.Active = False
        Me.AutoCalToolTip.AutomaticDelay = 100
        Me.AutoCalToolTip.AutoPopDelay = 5000
        Me.AutoCalToolTip.InitialDelay = 100
        Me.AutoCalToolTip.ReshowDelay = 20
        '
        'PesqCalibrationForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(274, 255)
        Me.Controls.Add(Me.StatusGroupBox)
        Me.Controls.Add(Me.ExitButton)
        Me.Controls.Add(Me.SaveButton)
        Me.Controls.Add(Me.RunButton)
        Me.Controls.Add(Me.AutoCalResultGroupBox)
        Me.Controls.Add(Me.CalTypeGroupBox)
        Me.Controls.Add(Me.FullScaleVoltageGroupBox)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PesqCalibrationForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "PESQ Calibration"
        Me.CalTypeGroupBox.ResumeLayout(False)
        Me.CalTypeGroupBox.PerformLayout()
        CType(Me.DummyPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.AutoCalResultGroupBox.ResumeLayout(False)
        Me.AutoCalResultGroupBox.PerformLayout()
        Me.FullScaleVoltageGroupBox.ResumeLayout(False)
        Me.FullScaleVoltageGroupBox.PerformLayout()
        Me.StatusGroupBox.ResumeLayout(False)
        Me.StatusGroupBox.PerformLayout()
        CType(Me.textBoxErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CalTypeGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents ManualCalRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents AutoCalRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents AutoCalResultGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents LevelDiffUnitsLabel As System.Windows.Forms.Label
    Friend WithEvents LevelDifferenceTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LevelDifferenceLabel As System.Windows.Forms.Label
    Friend WithEvents FullScaleVoltageGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents FullScaleVoltageTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FullScaleVoltageUnitsLabel As System.Windows.Forms.Label
    Friend WithEvents RunButton As System.Windows.Forms.Button
    Friend WithEvents SaveButton As System.Windows.Forms.Button
    Friend WithEvents ExitButton As System.Windows.Forms.Button
    Friend WithEvents StatusGroupBox As System.Windows.Forms.GroupBox
    Private WithEvents saveCalFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents StatusMsgTextBox As System.Windows.Forms.TextBox
    Private WithEvents textBoxErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents AutoCalToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents DummyPictureBox As System.Windows.Forms.PictureBox
End Class
