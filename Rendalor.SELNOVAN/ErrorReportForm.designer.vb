<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ErrorReportForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ErrorReportForm))
        Me.ErrorReferenceLabel = New System.Windows.Forms.Label
        Me.DescriptionLabel = New System.Windows.Forms.Label
        Me.DescriptionTextBox = New System.Windows.Forms.TextBox
        Me.CorrectiveActionLabel = New System.Windows.Forms.Label
        Me.CorrectiveActionTextBox = New System.Windows.Forms.TextBox
        Me.OKButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'ErrorReferenceLabel
        '
        Me.ErrorReferenceLabel.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ErrorReferenceLabel.ForeColor = System.Drawing.Color.Red
        Me.ErrorReferenceLabel.Location = New System.Drawing.Point(9, 13)
        Me.ErrorReferenceLabel.Name = "ErrorReferenceLabel"
        Me.ErrorReferenceLabel.Size = New System.Drawing.Size(343, 36)
        Me.ErrorReferenceLabel.TabIndex = 0
        Me.ErrorReferenceLabel.Text = "ERROR #123456"
        Me.ErrorReferenceLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DescriptionLabel
        '
        Me.DescriptionLabel.AutoSize = True
        Me.DescriptionLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DescriptionLabel.Location = New System.Drawing.Point(8, 49)
        Me.DescriptionLabel.Name = "DescriptionLabel"
        Me.DescriptionLabel.Size = New System.Drawing.Size(74, 13)
        Me.DescriptionLabel.TabIndex = 2
        Me.DescriptionLabel.Text = "Description:"
        '
        'DescriptionTextBox
        '
        Me.DescriptionTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DescriptionTextBox.Location = New System.Drawing.Point(12, 65)
        Me.DescriptionTextBox.Multiline = True
        Me.DescriptionTextBox.Name = "DescriptionTextBox"
        Me.DescriptionTextBox.ReadOnly = True
        Me.DescriptionTextBox.Size = New System.Drawing.Size(340, 108)
        Me.DescriptionTextBox.TabIndex = 1
        '
        'CorrectiveActionLabel
        '
        Me.CorrectiveActionLabel.AutoSize = True
        Me.CorrectiveActionLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CorrectiveActionLabel.Location = New System.Drawing.Point(8, 176)
        Me.CorrectiveActionLabel.Name = "CorrectiveActionLabel"
        Me.CorrectiveActionLabel.Size = New System.Drawing.Size(108, 13)
        Me.CorrectiveActionLabel.TabIndex = 4
        Me.CorrectiveActionLabel.Text = "Corrective Action:"
        '
        'CorrectiveActionTextBox
        '
        Me.CorrectiveActionTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CorrectiveActionTextBox.Location = New System.Drawing.Point(11, 192)
        Me.CorrectiveActionTextBox.Multiline = True
        Me.CorrectiveActionTextBox.Name = "CorrectiveActionTextBox"
        Me.CorrectiveActionTextBox.ReadOnly = True
        Me.CorrectiveActionTextBox.Size = New System.Drawing.Size(340, 80)
        Me.CorrectiveActionTextBox.TabIndex = 3
        '
        'OKButton
        '
        Me.OKButton.Location = New System.Drawing.Point(277, 287)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(68, 29)
        Me.OKButton.TabIndex = 1
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'ErrorReportForm
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(357, 331)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.CorrectiveActionLabel)
        Me.Controls.Add(Me.CorrectiveActionTextBox)
        Me.Controls.Add(Me.DescriptionLabel)
        Me.Controls.Add(Me.DescriptionTextBox)
        Me.Controls.Add(Me.ErrorReferenceLabel)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ErrorReportForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Error Report"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ErrorReferenceLabel As System.Windows.Forms.Label
    Friend WithEvents DescriptionLabel As System.Windows.Forms.Label
    Friend WithEvents DescriptionTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CorrectiveActionLabel As System.Windows.Forms.Label
    Friend WithEvents CorrectiveActionTextBox As System.Windows.Forms.TextBox
    Friend WithEvents OKButton As System.Windows.Forms.Button
End Class
