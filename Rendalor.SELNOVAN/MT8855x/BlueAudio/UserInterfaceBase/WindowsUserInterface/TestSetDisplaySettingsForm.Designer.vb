Namespace MT8855x.BlueAudio.WindowsUserInterface
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TestSetDisplaySettingsForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TestSetDisplaySettingsForm))
        Me.LcdContrastGroupBox = New System.Windows.Forms.GroupBox
        Me.LcdContrastMaximumLabel = New System.Windows.Forms.Label
        Me.LcdContrastMinimumLabel = New System.Windows.Forms.Label
        Me.LcdContrastTrackBar = New System.Windows.Forms.TrackBar
        Me.OKButton = New System.Windows.Forms.Button
        Me.LcdContrastGroupBox.SuspendLayout()
        CType(Me.LcdContrastTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LcdContrastGroupBox
        '
        Me.LcdContrastGroupBox.Controls.Add(Me.LcdContrastMaximumLabel)
        Me.LcdContrastGroupBox.Controls.Add(Me.LcdContrastMinimumLabel)
        Me.LcdContrastGroupBox.Controls.Add(Me.LcdContrastTrackBar)
        Me.LcdContrastGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.LcdContrastGroupBox.Location = New System.Drawing.Point(11, 11)
        Me.LcdContrastGroupBox.Name = "LcdContrastGroupBox"
        Me.LcdContrastGroupBox.Size = New System.Drawing.Size(229, 80)
        Me.LcdContrastGroupBox.TabIndex = 11
        Me.LcdContrastGroupBox.TabStop = False
        Me.LcdContrastGroupBox.Text = "LCD Contrast Level"
        '
        'LcdContrastMaximumLabel
        '
        Me.LcdContrastMaximumLabel.AutoSize = True
        Me.LcdContrastMaximumLabel.ForeColor = System.Drawing.Color.Black
        Me.LcdContrastMaximumLabel.Location = New System.Drawing.Point(199, 38)
        Me.LcdContrastMaximumLabel.Name = "LcdContrastMaximumLabel"
        Me.LcdContrastMaximumLabel.Size = New System.Drawing.Size(19, 13)
        Me.LcdContrastMaximumLabel.TabIndex = 8
        Me.LcdContrastMaximumLabel.Text = "10"
        '
        'LcdContrastMinimumLabel
        '
        Me.LcdContrastMinimumLabel.AutoSize = True
        Me.LcdContrastMinimumLabel.ForeColor = System.Drawing.Color.Black
        Me.LcdContrastMinimumLabel.Location = New System.Drawing.Point(9, 38)
        Me.LcdContrastMinimumLabel.Name = "LcdContrastMinimumLabel"
        Me.LcdContrastMinimumLabel.Size = New System.Drawing.Size(13, 13)
        Me.LcdContrastMinimumLabel.TabIndex = 7
        Me.LcdContrastMinimumLabel.Text = "1"
        '
        'LcdContrastTrackBar
        '
        Me.LcdContrastTrackBar.Location = New System.Drawing.Point(18, 21)
        Me.LcdContrastTrackBar.Minimum = 1
        Me.LcdContrastTrackBar.Name = "LcdContrastTrackBar"
        Me.LcdContrastTrackBar.Size = New System.Drawing.Size(184, 45)
        Me.LcdContrastTrackBar.TabIndex = 6
        Me.LcdContrastTrackBar.Value = 5
        '
        'OKButton
        '
        Me.OKButton.Location = New System.Drawing.Point(163, 107)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(77, 22)
        Me.OKButton.TabIndex = 14
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'TestSetDisplaySettingsForm
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(249, 140)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.LcdContrastGroupBox)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TestSetDisplaySettingsForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "MT8855A Display Settings"
        Me.LcdContrastGroupBox.ResumeLayout(False)
        Me.LcdContrastGroupBox.PerformLayout()
        CType(Me.LcdContrastTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LcdContrastGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents LcdContrastMaximumLabel As System.Windows.Forms.Label
    Friend WithEvents LcdContrastMinimumLabel As System.Windows.Forms.Label
    Friend WithEvents LcdContrastTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents OKButton As System.Windows.Forms.Button
End Class
End Namespace
