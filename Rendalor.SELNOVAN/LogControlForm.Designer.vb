<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LogControlForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LogControlForm))
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.OK_Button = New System.Windows.Forms.Button
        Me.LogControlFilterGroupBox = New System.Windows.Forms.GroupBox
        Me.LogFilterFullDetails = New System.Windows.Forms.CheckBox
        Me.LogFilterDebugPrint = New System.Windows.Forms.CheckBox
        Me.LogFilterStatus = New System.Windows.Forms.CheckBox
        Me.LogFilterSummary = New System.Windows.Forms.CheckBox
        Me.DebugLogSaveFileDialog = New System.Windows.Forms.SaveFileDialog
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.DebugLogSavingProgressBar = New System.Windows.Forms.ProgressBar
        Me.ProgressBarTitleLabel = New System.Windows.Forms.Label
        Me.ClearLog = New System.Windows.Forms.Button
        Me.ReadSaveLog = New System.Windows.Forms.Button
        Me.DebugLogSizeLabel = New System.Windows.Forms.Label
        Me.DebugLogSizeHeadingLabel = New System.Windows.Forms.Label
        Me.LogControlCheckBox = New System.Windows.Forms.CheckBox
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.LogControlFilterGroupBox.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'LogControlFilterGroupBox
        '
        Me.LogControlFilterGroupBox.Controls.Add(Me.LogFilterFullDetails)
        Me.LogControlFilterGroupBox.Controls.Add(Me.LogFilterDebugPrint)
        Me.LogControlFilterGroupBox.Controls.Add(Me.LogFilterStatus)
        Me.LogControlFilterGroupBox.Controls.Add(Me.LogFilterSummary)
        Me.LogControlFilterGroupBox.Location = New System.Drawing.Point(12, 153)
        Me.LogControlFilterGroupBox.Name = "LogControlFilterGroupBox"
        Me.LogControlFilterGroupBox.Size = New System.Drawing.Size(115, 167)
        Me.LogControlFilterGroupBox.TabIndex = 2
        Me.LogControlFilterGroupBox.TabStop = False
        Me.LogControlFilterGroupBox.Text = "Logging Filter"
        Me.LogControlFilterGroupBox.Visible = False
        '
        'LogFilterFullDetails
        '
        Me.LogFilterFullDetails.AutoSize = True
        Me.LogFilterFullDetails.Location = New System.Drawing.Point(6, 93)
        Me.LogFilterFullDetails.Name = "LogFilterFullDetails"
        Me.LogFilterFullDetails.Size = New System.Drawing.Size(77, 17)
        Me.LogFilterFullDetails.TabIndex = 3
        Me.LogFilterFullDetails.Text = "Full Details"
        Me.LogFilterFullDetails.UseVisualStyleBackColor = True
        '
        'LogFilterDebugPrint
        '
        Me.LogFilterDebugPrint.AutoSize = True
        Me.LogFilterDebugPrint.Location = New System.Drawing.Point(6, 70)
        Me.LogFilterDebugPrint.Name = "LogFilterDebugPrint"
        Me.LogFilterDebugPrint.Size = New System.Drawing.Size(82, 17)
        Me.LogFilterDebugPrint.TabIndex = 2
        Me.LogFilterDebugPrint.Text = "Debug Print"
        Me.LogFilterDebugPrint.UseVisualStyleBackColor = True
        '
        'LogFilterStatus
        '
        Me.LogFilterStatus.AutoSize = True
        Me.LogFilterStatus.Location = New System.Drawing.Point(6, 47)
        Me.LogFilterStatus.Name = "LogFilterStatus"
        Me.LogFilterStatus.Size = New System.Drawing.Size(85, 17)
        Me.LogFilterStatus.TabIndex = 1
        Me.LogFilterStatus.Text = "Status Level"
        Me.LogFilterStatus.UseVisualStyleBackColor = True
        '
        'LogFilterSummary
        '
        Me.LogFilterSummary.AutoSize = True
        Me.LogFilterSummary.Location = New System.Drawing.Point(6, 24)
        Me.LogFilterSummary.Name = "LogFilterSummary"
        Me.LogFilterSummary.Size = New System.Drawing.Size(98, 17)
        Me.LogFilterSummary.TabIndex = 0
        Me.LogFilterSummary.Text = "Summary Level"
        Me.LogFilterSummary.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.DebugLogSavingProgressBar)
        Me.GroupBox1.Controls.Add(Me.ProgressBarTitleLabel)
        Me.GroupBox1.Controls.Add(Me.ClearLog)
        Me.GroupBox1.Controls.Add(Me.ReadSaveLog)
        Me.GroupBox1.Controls.Add(Me.DebugLogSizeLabel)
        Me.GroupBox1.Controls.Add(Me.DebugLogSizeHeadingLabel)
        Me.GroupBox1.Controls.Add(Me.LogControlCheckBox)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(279, 135)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Logging"
        '
        'DebugLogSavingProgressBar
        '
        Me.DebugLogSavingProgressBar.Location = New System.Drawing.Point(5, 103)
        Me.DebugLogSavingProgressBar.Name = "DebugLogSavingProgressBar"
        Me.DebugLogSavingProgressBar.Size = New System.Drawing.Size(268, 23)
        Me.DebugLogSavingProgressBar.TabIndex = 12
        '
        'ProgressBarTitleLabel
        '
        Me.ProgressBarTitleLabel.AutoSize = True
        Me.ProgressBarTitleLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ProgressBarTitleLabel.Location = New System.Drawing.Point(3, 87)
        Me.ProgressBarTitleLabel.Name = "ProgressBarTitleLabel"
        Me.ProgressBarTitleLabel.Size = New System.Drawing.Size(76, 13)
        Me.ProgressBarTitleLabel.TabIndex = 13
        Me.ProgressBarTitleLabel.Text = "Save Progress"
        '
        'ClearLog
        '
        Me.ClearLog.Location = New System.Drawing.Point(169, 52)
        Me.ClearLog.Name = "ClearLog"
        Me.ClearLog.Size = New System.Drawing.Size(94, 22)
        Me.ClearLog.TabIndex = 11
        Me.ClearLog.Text = "Clear Log"
        Me.ClearLog.UseVisualStyleBackColor = True
        '
        'ReadSaveLog
        '
        Me.ReadSaveLog.Location = New System.Drawing.Point(15, 52)
        Me.ReadSaveLog.Name = "ReadSaveLog"
        Me.ReadSaveLog.Size = New System.Drawing.Size(94, 23)
        Me.ReadSaveLog.TabIndex = 10
        Me.ReadSaveLog.Text = "Save Log"
        Me.ReadSaveLog.UseVisualStyleBackColor = True
        '
        'DebugLogSizeLabel
        '
        Me.DebugLogSizeLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DebugLogSizeLabel.Location = New System.Drawing.Point(190, 18)
        Me.DebugLogSizeLabel.Name = "DebugLogSizeLabel"
        Me.DebugLogSizeLabel.Size = New System.Drawing.Size(83, 15)
        Me.DebugLogSizeLabel.TabIndex = 9
        Me.DebugLogSizeLabel.Text = "Unknown"
        '
        'DebugLogSizeHeadingLabel
        '
        Me.DebugLogSizeHeadingLabel.AutoSize = True
        Me.DebugLogSizeHeadingLabel.Location = New System.Drawing.Point(138, 19)
        Me.DebugLogSizeHeadingLabel.Name = "DebugLogSizeHeadingLabel"
        Me.DebugLogSizeHeadingLabel.Size = New System.Drawing.Size(53, 13)
        Me.DebugLogSizeHeadingLabel.TabIndex = 8
        Me.DebugLogSizeHeadingLabel.Text = "Log Size :"
        '
        'LogControlCheckBox
        '
        Me.LogControlCheckBox.AutoSize = True
        Me.LogControlCheckBox.Location = New System.Drawing.Point(5, 19)
        Me.LogControlCheckBox.Name = "LogControlCheckBox"
        Me.LogControlCheckBox.Size = New System.Drawing.Size(98, 17)
        Me.LogControlCheckBox.TabIndex = 7
        Me.LogControlCheckBox.Text = "Enable Logging"
        Me.LogControlCheckBox.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(145, 160)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'LogControlForm
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(301, 201)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.LogControlFilterGroupBox)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LogControlForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "MT8855A Internal Log Capture"
        Me.LogControlFilterGroupBox.ResumeLayout(False)
        Me.LogControlFilterGroupBox.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents LogControlFilterGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents LogFilterFullDetails As System.Windows.Forms.CheckBox
    Friend WithEvents LogFilterDebugPrint As System.Windows.Forms.CheckBox
    Friend WithEvents LogFilterStatus As System.Windows.Forms.CheckBox
    Friend WithEvents LogFilterSummary As System.Windows.Forms.CheckBox
    Friend WithEvents DebugLogSaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents DebugLogSizeLabel As System.Windows.Forms.Label
    Friend WithEvents DebugLogSizeHeadingLabel As System.Windows.Forms.Label
    Friend WithEvents LogControlCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents DebugLogSavingProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents ProgressBarTitleLabel As System.Windows.Forms.Label
    Friend WithEvents ClearLog As System.Windows.Forms.Button
    Friend WithEvents ReadSaveLog As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
End Class
