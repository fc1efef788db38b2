<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GraphicalMeasurementResultYAxisScaleConfigurationForm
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GraphicalMeasurementResultYAxisScaleConfigurationForm))
		Me.CancelButton = New System.Windows.Forms.Button
		Me.OKButton = New System.Windows.Forms.Button
		Me.ReferenceLinePositionLabel = New System.Windows.Forms.Label
		Me.ReferenceLineValueLabel = New System.Windows.Forms.Label
		Me.ReferenceLinePositionComboBox = New System.Windows.Forms.ComboBox
		Me.ScalePerDivisionTextBox = New System.Windows.Forms.TextBox
		Me.ScalePerDivisionUnitsLabel = New System.Windows.Forms.Label
		Me.ReferenceLineGroupBox = New System.Windows.Forms.GroupBox
		Me.ReferenceLineValueUnitsLabel = New System.Windows.Forms.Label
		Me.ReferenceLineValueTextBox = New System.Windows.Forms.TextBox
		Me.GroupBox1 = New System.Windows.Forms.GroupBox
		Me.ReferenceLineGroupBox.SuspendLayout()
		Me.GroupBox1.SuspendLayout()
		Me.SuspendLayout()
		'
		'CancelButton
		'
		Me.CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.CancelButton.Location = New System.Drawing.Point(119, 165)
		Me.CancelButton.Name = "CancelButton"
		Me.CancelButton.Size = New System.Drawing.Size(77, 22)
		Me.CancelButton.TabIndex = 15
		Me.CancelButton.Text = "Cancel"
		Me.CancelButton.UseVisualStyleBackColor = True
		'
		'OKButton
		'
		Me.OKButton.Location = New System.Drawing.Point(35, 165)
		Me.OKButton.Name = "OKButton"
		Me.OKButton.Size = New System.Drawing.Size(77, 22)
		Me.OKButton.TabIndex = 14
		Me.OKButton.Text = "OK"
		Me.OKButton.UseVisualStyleBackColor = True
		'
		'ReferenceLinePositionLabel
		'
		Me.ReferenceLinePositionLabel.AutoSize = True
		Me.ReferenceLinePositionLabel.ForeColor = System.Drawing.Color.Black
		Me.ReferenceLinePositionLabel.Location = New System.Drawing.Point(12, 19)
		Me.ReferenceLinePositionLabel.Name = "ReferenceLinePositionLabel"
		Me.ReferenceLinePositionLabel.Size = New System.Drawing.Size(48, 13)
		Me.ReferenceLinePositionLabel.TabIndex = 0
		Me.ReferenceLinePositionLabel.Text = "Position:"
		'
		'ReferenceLineValueLabel
		'
		Me.ReferenceLineValueLabel.AutoSize = True
		Me.ReferenceLineValueLabel.ForeColor = System.Drawing.Color.Black
		Me.ReferenceLineValueLabel.Location = New System.Drawing.Point(21, 51)
		Me.ReferenceLineValueLabel.Name = "ReferenceLineValueLabel"
		Me.ReferenceLineValueLabel.Size = New System.Drawing.Size(37, 13)
		Me.ReferenceLineValueLabel.TabIndex = 1
		Me.ReferenceLineValueLabel.Text = "Value:"
		'
		'ReferenceLinePositionComboBox
		'
		Me.ReferenceLinePositionComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ReferenceLinePositionComboBox.FormattingEnabled = True
		Me.ReferenceLinePositionComboBox.Location = New System.Drawing.Point(63, 16)
		Me.ReferenceLinePositionComboBox.Name = "ReferenceLinePositionComboBox"
		Me.ReferenceLinePositionComboBox.Size = New System.Drawing.Size(97, 21)
		Me.ReferenceLinePositionComboBox.TabIndex = 2
		'
		'ScalePerDivisionTextBox
		'
		Me.ScalePerDivisionTextBox.Location = New System.Drawing.Point(13, 19)
		Me.ScalePerDivisionTextBox.Name = "ScalePerDivisionTextBox"
		Me.ScalePerDivisionTextBox.Size = New System.Drawing.Size(53, 21)
		Me.ScalePerDivisionTextBox.TabIndex = 3
		'
		'ScalePerDivisionUnitsLabel
		'
		Me.ScalePerDivisionUnitsLabel.AutoSize = True
		Me.ScalePerDivisionUnitsLabel.ForeColor = System.Drawing.Color.Black
		Me.ScalePerDivisionUnitsLabel.Location = New System.Drawing.Point(72, 22)
		Me.ScalePerDivisionUnitsLabel.Name = "ScalePerDivisionUnitsLabel"
		Me.ScalePerDivisionUnitsLabel.Size = New System.Drawing.Size(19, 13)
		Me.ScalePerDivisionUnitsLabel.TabIndex = 4
		Me.ScalePerDivisionUnitsLabel.Text = "dB"
		'
		'ReferenceLineGroupBox
		'
		Me.ReferenceLineGroupBox.Controls.Add(Me.ReferenceLineValueUnitsLabel)
		Me.ReferenceLineGroupBox.Controls.Add(Me.ReferenceLineValueTextBox)
		Me.ReferenceLineGroupBox.Controls.Add(Me.ReferenceLinePositionComboBox)
		Me.ReferenceLineGroupBox.Controls.Add(Me.ReferenceLineValueLabel)
		Me.ReferenceLineGroupBox.Controls.Add(Me.ReferenceLinePositionLabel)
		Me.ReferenceLineGroupBox.ForeColor = System.Drawing.Color.Blue
		Me.ReferenceLineGroupBox.Location = New System.Drawing.Point(11, 11)
		Me.ReferenceLineGroupBox.Name = "ReferenceLineGroupBox"
		Me.ReferenceLineGroupBox.Size = New System.Drawing.Size(207, 82)
		Me.ReferenceLineGroupBox.TabIndex = 16
		Me.ReferenceLineGroupBox.TabStop = False
		Me.ReferenceLineGroupBox.Text = "Reference Line"
		'
		'ReferenceLineValueUnitsLabel
		'
		Me.ReferenceLineValueUnitsLabel.AutoSize = True
		Me.ReferenceLineValueUnitsLabel.ForeColor = System.Drawing.Color.Black
		Me.ReferenceLineValueUnitsLabel.Location = New System.Drawing.Point(122, 51)
		Me.ReferenceLineValueUnitsLabel.Name = "ReferenceLineValueUnitsLabel"
		Me.ReferenceLineValueUnitsLabel.Size = New System.Drawing.Size(19, 13)
		Me.ReferenceLineValueUnitsLabel.TabIndex = 6
		Me.ReferenceLineValueUnitsLabel.Text = "dB"
		'
		'ReferenceLineValueTextBox
		'
		Me.ReferenceLineValueTextBox.Location = New System.Drawing.Point(63, 48)
		Me.ReferenceLineValueTextBox.Name = "ReferenceLineValueTextBox"
		Me.ReferenceLineValueTextBox.Size = New System.Drawing.Size(53, 21)
		Me.ReferenceLineValueTextBox.TabIndex = 5
		'
		'GroupBox1
		'
		Me.GroupBox1.Controls.Add(Me.ScalePerDivisionUnitsLabel)
		Me.GroupBox1.Controls.Add(Me.ScalePerDivisionTextBox)
		Me.GroupBox1.ForeColor = System.Drawing.Color.Blue
		Me.GroupBox1.Location = New System.Drawing.Point(12, 99)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(114, 51)
		Me.GroupBox1.TabIndex = 17
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "Scale per Division"
		'
		'GraphicalMeasurementResultYAxisScaleConfigurationForm
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(230, 199)
		Me.Controls.Add(Me.GroupBox1)
		Me.Controls.Add(Me.ReferenceLineGroupBox)
		Me.Controls.Add(Me.CancelButton)
		Me.Controls.Add(Me.OKButton)
		Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "GraphicalMeasurementResultYAxisScaleConfigurationForm"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Y Axis Scale Configuration"
		Me.ReferenceLineGroupBox.ResumeLayout(False)
		Me.ReferenceLineGroupBox.PerformLayout()
		Me.GroupBox1.ResumeLayout(False)
		Me.GroupBox1.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
    Friend WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents ReferenceLineValueLabel As System.Windows.Forms.Label
    Friend WithEvents ReferenceLinePositionLabel As System.Windows.Forms.Label
    Friend WithEvents ScalePerDivisionUnitsLabel As System.Windows.Forms.Label
	Friend WithEvents ScalePerDivisionTextBox As System.Windows.Forms.TextBox
	Friend WithEvents ReferenceLinePositionComboBox As System.Windows.Forms.ComboBox
	Friend WithEvents ReferenceLineGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ReferenceLineValueUnitsLabel As System.Windows.Forms.Label
    Friend WithEvents ReferenceLineValueTextBox As System.Windows.Forms.TextBox
End Class
