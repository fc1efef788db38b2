<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GraphicalMeasurementResultMarkerConfigurationForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GraphicalMeasurementResultMarkerConfigurationForm))
        Me.EnableMarkersCheckBox = New System.Windows.Forms.CheckBox
        Me.MarkerAPositionValueUnitsLabel = New System.Windows.Forms.Label
        Me.MarkerAPositionValueTextBox = New System.Windows.Forms.TextBox
        Me.MarkerAPositionValueLabel = New System.Windows.Forms.Label
        Me.MarkerBPositionValueUnitsLabel = New System.Windows.Forms.Label
        Me.MarkerBPositionValueTextBox = New System.Windows.Forms.TextBox
        Me.MarkerBPositionValueLabel = New System.Windows.Forms.Label
        Me.CancelButton = New System.Windows.Forms.Button
        Me.OKButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'EnableMarkersCheckBox
        '
        Me.EnableMarkersCheckBox.AutoSize = True
        Me.EnableMarkersCheckBox.Location = New System.Drawing.Point(11, 11)
        Me.EnableMarkersCheckBox.Name = "EnableMarkersCheckBox"
        Me.EnableMarkersCheckBox.Size = New System.Drawing.Size(99, 17)
        Me.EnableMarkersCheckBox.TabIndex = 0
        Me.EnableMarkersCheckBox.Text = "Enable Markers"
        Me.EnableMarkersCheckBox.UseVisualStyleBackColor = True
        '
        'MarkerAPositionValueUnitsLabel
        '
        Me.MarkerAPositionValueUnitsLabel.AutoSize = True
        Me.MarkerAPositionValueUnitsLabel.ForeColor = System.Drawing.Color.Black
        Me.MarkerAPositionValueUnitsLabel.Location = New System.Drawing.Point(152, 41)
        Me.MarkerAPositionValueUnitsLabel.Name = "MarkerAPositionValueUnitsLabel"
        Me.MarkerAPositionValueUnitsLabel.Size = New System.Drawing.Size(24, 13)
        Me.MarkerAPositionValueUnitsLabel.TabIndex = 9
        Me.MarkerAPositionValueUnitsLabel.Text = "kHz"
        '
        'MarkerAPositionValueTextBox
        '
        Me.MarkerAPositionValueTextBox.Location = New System.Drawing.Point(107, 38)
        Me.MarkerAPositionValueTextBox.Name = "MarkerAPositionValueTextBox"
        Me.MarkerAPositionValueTextBox.Size = New System.Drawing.Size(39, 21)
        Me.MarkerAPositionValueTextBox.TabIndex = 8
        '
        'MarkerAPositionValueLabel
        '
        Me.MarkerAPositionValueLabel.AutoSize = True
        Me.MarkerAPositionValueLabel.ForeColor = System.Drawing.Color.Black
        Me.MarkerAPositionValueLabel.Location = New System.Drawing.Point(8, 41)
        Me.MarkerAPositionValueLabel.Name = "MarkerAPositionValueLabel"
        Me.MarkerAPositionValueLabel.Size = New System.Drawing.Size(94, 13)
        Me.MarkerAPositionValueLabel.TabIndex = 7
        Me.MarkerAPositionValueLabel.Text = "Marker A Position:"
        '
        'MarkerBPositionValueUnitsLabel
        '
        Me.MarkerBPositionValueUnitsLabel.AutoSize = True
        Me.MarkerBPositionValueUnitsLabel.ForeColor = System.Drawing.Color.Black
        Me.MarkerBPositionValueUnitsLabel.Location = New System.Drawing.Point(152, 72)
        Me.MarkerBPositionValueUnitsLabel.Name = "MarkerBPositionValueUnitsLabel"
        Me.MarkerBPositionValueUnitsLabel.Size = New System.Drawing.Size(24, 13)
        Me.MarkerBPositionValueUnitsLabel.TabIndex = 12
        Me.MarkerBPositionValueUnitsLabel.Text = "kHz"
        '
        'MarkerBPositionValueTextBox
        '
        Me.MarkerBPositionValueTextBox.Location = New System.Drawing.Point(107, 69)
        Me.MarkerBPositionValueTextBox.Name = "MarkerBPositionValueTextBox"
        Me.MarkerBPositionValueTextBox.Size = New System.Drawing.Size(39, 21)
        Me.MarkerBPositionValueTextBox.TabIndex = 11
        '
        'MarkerBPositionValueLabel
        '
        Me.MarkerBPositionValueLabel.AutoSize = True
        Me.MarkerBPositionValueLabel.ForeColor = System.Drawing.Color.Black
        Me.MarkerBPositionValueLabel.Location = New System.Drawing.Point(8, 72)
        Me.MarkerBPositionValueLabel.Name = "MarkerBPositionValueLabel"
        Me.MarkerBPositionValueLabel.Size = New System.Drawing.Size(93, 13)
        Me.MarkerBPositionValueLabel.TabIndex = 10
        Me.MarkerBPositionValueLabel.Text = "Marker B Position:"
        '
        'CancelButton
        '
        Me.CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton.Location = New System.Drawing.Point(106, 104)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(77, 22)
        Me.CancelButton.TabIndex = 17
        Me.CancelButton.Text = "Cancel"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'OKButton
        '
        Me.OKButton.Location = New System.Drawing.Point(22, 104)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(77, 22)
        Me.OKButton.TabIndex = 16
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'GraphicalMeasurementResultMarkerConfigurationForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(204, 138)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.MarkerBPositionValueUnitsLabel)
        Me.Controls.Add(Me.MarkerBPositionValueTextBox)
        Me.Controls.Add(Me.MarkerBPositionValueLabel)
        Me.Controls.Add(Me.MarkerAPositionValueUnitsLabel)
        Me.Controls.Add(Me.MarkerAPositionValueTextBox)
        Me.Controls.Add(Me.MarkerAPositionValueLabel)
        Me.Controls.Add(Me.EnableMarkersCheckBox)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "GraphicalMeasurementResultMarkerConfigurationForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Marker Configuration"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents EnableMarkersCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents MarkerAPositionValueUnitsLabel As System.Windows.Forms.Label
    Friend WithEvents MarkerAPositionValueTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MarkerAPositionValueLabel As System.Windows.Forms.Label
    Friend WithEvents MarkerBPositionValueUnitsLabel As System.Windows.Forms.Label
    Friend WithEvents MarkerBPositionValueTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MarkerBPositionValueLabel As System.Windows.Forms.Label
    Friend WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents OKButton As System.Windows.Forms.Button
End Class
