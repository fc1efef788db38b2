<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DatabaseQueryForm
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DatabaseQueryForm))
        Me.QueryButton = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ToDateTextBox = New System.Windows.Forms.TextBox()
        Me.FromDateTextBox = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.FailedCheckBox = New System.Windows.Forms.CheckBox()
        Me.PassedCheckBox = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.PesqCheckBox = New System.Windows.Forms.CheckBox()
        Me.SINADCheckBox = New System.Windows.Forms.CheckBox()
        Me.StereoPhaseCheckBox = New System.Windows.Forms.CheckBox()
        Me.StereoSeparationCheckBox = New System.Windows.Forms.CheckBox()
        Me.THDNCheckBox = New System.Windows.Forms.CheckBox()
        Me.THDCheckBox = New System.Windows.Forms.CheckBox()
        Me.LevelCheckBox = New System.Windows.Forms.CheckBox()
        Me.DataGridView = New System.Windows.Forms.DataGridView()
        Me.IdxDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StartDateDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BTAddrDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LimitCheckStatusDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TestSetDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.DBInfoToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.BluetoothAddressComboBox = New System.Windows.Forms.ComboBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.DataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'QueryButton
        '
        Me.QueryButton.Location = New System.Drawing.Point(509, 113)
        Me.QueryButton.Name = "QueryButton"
        Me.QueryButton.Size = New System.Drawing.Size(124, 28)
        Me.QueryButton.TabIndex = 1
        Me.QueryButton.Text = "Refresh"
        Me.QueryButton.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ToDateTextBox)
        Me.GroupBox1.Controls.Add(Me.FromDateTextBox)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(161, 80)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Date"
        '
        'ToDateTextBox
        '
        Me.ToDateTextBox.Location = New System.Drawing.Point(71, 48)
        Me.ToDateTextBox.Name = "ToDateTextBox"
        Me.ToDateTextBox.Size = New System.Drawing.Size(73, 21)
        Me.ToDateTextBox.TabIndex = 3
        '
        'FromDateTextBox
        '
        Me.FromDateTextBox.Location = New System.Drawing.Point(71, 17)
        Me.FromDateTextBox.Name = "FromDateTextBox"
        Me.FromDateTextBox.Size = New System.Drawing.Size(73, 21)
        Me.FromDateTextBox.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(45, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(19, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "To"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(35, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(31, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "From"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.FailedCheckBox)
        Me.GroupBox2.Controls.Add(Me.PassedCheckBox)
        Me.GroupBox2.Location = New System.Drawing.Point(179, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(88, 80)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Status"
        '
        'FailedCheckBox
        '
        Me.FailedCheckBox.AutoSize = True
        Me.FailedCheckBox.Location = New System.Drawing.Point(7, 49)
        Me.FailedCheckBox.Name = "FailedCheckBox"
        Me.FailedCheckBox.Size = New System.Drawing.Size(54, 17)
        Me.FailedCheckBox.TabIndex = 1
        Me.FailedCheckBox.Text = "Failed"
        Me.FailedCheckBox.UseVisualStyleBackColor = True
        '
        'PassedCheckBox
        '
        Me.PassedCheckBox.AutoSize = True
        Me.PassedCheckBox.Location = New System.Drawing.Point(7, 22)
        Me.PassedCheckBox.Name = "PassedCheckBox"
        Me.PassedCheckBox.Size = New System.Drawing.Size(60, 17)
        Me.PassedCheckBox.TabIndex = 0
        Me.PassedCheckBox.Text = "Passed"
        Me.PassedCheckBox.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.PesqCheckBox)
        Me.GroupBox3.Controls.Add(Me.SINADCheckBox)
        Me.GroupBox3.Controls.Add(Me.StereoPhaseCheckBox)
        Me.GroupBox3.Controls.Add(Me.StereoSeparationCheckBox)
        Me.GroupBox3.Controls.Add(Me.THDNCheckBox)
        Me.GroupBox3.Controls.Add(Me.THDCheckBox)
        Me.GroupBox3.Controls.Add(Me.LevelCheckBox)
        Me.GroupBox3.Location = New System.Drawing.Point(273, 12)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(360, 80)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Measurement Filter"
        '
        'PesqCheckBox
        '
        Me.PesqCheckBox.AutoSize = True
        Me.PesqCheckBox.Location = New System.Drawing.Point(294, 22)
        Me.PesqCheckBox.Name = "PesqCheckBox"
        Me.PesqCheckBox.Size = New System.Drawing.Size(52, 17)
        Me.PesqCheckBox.TabIndex = 6
        Me.PesqCheckBox.Text = "PESQ"
        Me.PesqCheckBox.UseVisualStyleBackColor = True
        '
        'SINADCheckBox
        '
        Me.SINADCheckBox.AutoSize = True
        Me.SINADCheckBox.Location = New System.Drawing.Point(6, 50)
        Me.SINADCheckBox.Name = "SINADCheckBox"
        Me.SINADCheckBox.Size = New System.Drawing.Size(57, 17)
        Me.SINADCheckBox.TabIndex = 5
        Me.SINADCheckBox.Text = "SINAD"
        Me.SINADCheckBox.UseVisualStyleBackColor = True
        '
        'StereoPhaseCheckBox
        '
        Me.StereoPhaseCheckBox.AutoSize = True
        Me.StereoPhaseCheckBox.Location = New System.Drawing.Point(175, 50)
        Me.StereoPhaseCheckBox.Name = "StereoPhaseCheckBox"
        Me.StereoPhaseCheckBox.Size = New System.Drawing.Size(90, 17)
        Me.StereoPhaseCheckBox.TabIndex = 4
        Me.StereoPhaseCheckBox.Text = "Stereo Phase"
        Me.StereoPhaseCheckBox.UseVisualStyleBackColor = True
        '
        'StereoSeparationCheckBox
        '
        Me.StereoSeparationCheckBox.AutoSize = True
        Me.StereoSeparationCheckBox.Location = New System.Drawing.Point(175, 22)
        Me.StereoSeparationCheckBox.Name = "StereoSeparationCheckBox"
        Me.StereoSeparationCheckBox.Size = New System.Drawing.Size(113, 17)
        Me.StereoSeparationCheckBox.TabIndex = 3
        Me.StereoSeparationCheckBox.Text = "Stereo Separation"
        Me.StereoSeparationCheckBox.UseVisualStyleBackColor = True
        '
        'THDNCheckBox
        '
        Me.THDNCheckBox.AutoSize = True
        Me.THDNCheckBox.Location = New System.Drawing.Point(88, 49)
        Me.THDNCheckBox.Name = "THDNCheckBox"
        Me.THDNCheckBox.Size = New System.Drawing.Size(61, 17)
        Me.THDNCheckBox.TabIndex = 2
        Me.THDNCheckBox.Text = "THD+N"
        Me.THDNCheckBox.UseVisualStyleBackColor = True
        '
        'THDCheckBox
        '
        Me.THDCheckBox.AutoSize = True
        Me.THDCheckBox.Location = New System.Drawing.Point(88, 22)
        Me.THDCheckBox.Name = "THDCheckBox"
        Me.THDCheckBox.Size = New System.Drawing.Size(46, 17)
        Me.THDCheckBox.TabIndex = 1
        Me.THDCheckBox.Text = "THD"
        Me.THDCheckBox.UseVisualStyleBackColor = True
        '
        'LevelCheckBox
        '
        Me.LevelCheckBox.AutoSize = True
        Me.LevelCheckBox.Location = New System.Drawing.Point(6, 22)
        Me.LevelCheckBox.Name = "LevelCheckBox"
        Me.LevelCheckBox.Size = New System.Drawing.Size(51, 17)
        Me.LevelCheckBox.TabIndex = 0
        Me.LevelCheckBox.Text = "Level"
        Me.LevelCheckBox.UseVisualStyleBackColor = True
        '
        'DataGridView
        '
        Me.DataGridView.AllowUserToAddRows = False
        Me.DataGridView.AllowUserToDeleteRows = False
        Me.DataGridView.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.DataGridView.AutoGenerateColumns = False
        Me.DataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.IdxDataGridViewTextBoxColumn, Me.StartDateDataGridViewTextBoxColumn, Me.BTAddrDataGridViewTextBoxColumn, Me.LimitCheckStatusDataGridViewTextBoxColumn, Me.TestSetDataGridViewTextBoxColumn})
        Me.DataGridView.DataSource = Me.BindingSource
        Me.DataGridView.Location = New System.Drawing.Point(12, 155)
        Me.DataGridView.Name = "DataGridView"
        Me.DataGridView.Size = New System.Drawing.Size(625, 230)
        Me.DataGridView.TabIndex = 7
        '
        'IdxDataGridViewTextBoxColumn
        '
        Me.IdxDataGridViewTextBoxColumn.DataPropertyName = "Idx"
        Me.IdxDataGridViewTextBoxColumn.HeaderText = "Idx"
        Me.IdxDataGridViewTextBoxColumn.Name = "IdxDataGridViewTextBoxColumn"
        Me.IdxDataGridViewTextBoxColumn.Visible = False
        '
        'StartDateDataGridViewTextBoxColumn
        '
        Me.StartDateDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.StartDateDataGridViewTextBoxColumn.DataPropertyName = "StartDate"
        Me.StartDateDataGridViewTextBoxColumn.HeaderText = "Date"
        Me.StartDateDataGridViewTextBoxColumn.Name = "StartDateDataGridViewTextBoxColumn"
        Me.StartDateDataGridViewTextBoxColumn.ReadOnly = True
        Me.StartDateDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.StartDateDataGridViewTextBoxColumn.Width = 55
        '
        'BTAddrDataGridViewTextBoxColumn
        '
        Me.BTAddrDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.BTAddrDataGridViewTextBoxColumn.DataPropertyName = "BTAddr"
        Me.BTAddrDataGridViewTextBoxColumn.HeaderText = "DUT Address"
        Me.BTAddrDataGridViewTextBoxColumn.Name = "BTAddrDataGridViewTextBoxColumn"
        Me.BTAddrDataGridViewTextBoxColumn.ReadOnly = True
        Me.BTAddrDataGridViewTextBoxColumn.Width = 94
        '
        'LimitCheckStatusDataGridViewTextBoxColumn
        '
        Me.LimitCheckStatusDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.LimitCheckStatusDataGridViewTextBoxColumn.DataPropertyName = "LimitCheckStatus"
        Me.LimitCheckStatusDataGridViewTextBoxColumn.HeaderText = "Passed"
        Me.LimitCheckStatusDataGridViewTextBoxColumn.Name = "LimitCheckStatusDataGridViewTextBoxColumn"
        Me.LimitCheckStatusDataGridViewTextBoxColumn.ReadOnly = True
        Me.LimitCheckStatusDataGridViewTextBoxColumn.Width = 66
        '
        'TestSetDataGridViewTextBoxColumn
        '
        Me.TestSetDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.TestSetDataGridViewTextBoxColumn.DataPropertyName = "TestSet"
        Me.TestSetDataGridViewTextBoxColumn.HeaderText = "TestSet"
        Me.TestSetDataGridViewTextBoxColumn.Name = "TestSetDataGridViewTextBoxColumn"
        Me.TestSetDataGridViewTextBoxColumn.ReadOnly = True
        Me.TestSetDataGridViewTextBoxColumn.Width = 69
        '
        'BindingSource
        '
        Me.BindingSource.DataSource = GetType(Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase.DatabaseReportHeader)
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.FileName = "OpenFileDialog1"
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DBInfoToolStripStatusLabel})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 388)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(649, 22)
        Me.StatusStrip.TabIndex = 8
        Me.StatusStrip.Text = "StatusStrip1"
        '
        'DBInfoToolStripStatusLabel
        '
        Me.DBInfoToolStripStatusLabel.Name = "DBInfoToolStripStatusLabel"
        Me.DBInfoToolStripStatusLabel.Size = New System.Drawing.Size(0, 17)
        '
        'BluetoothAddressComboBox
        '
        Me.BluetoothAddressComboBox.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BluetoothAddressComboBox.FormattingEnabled = True
        Me.BluetoothAddressComboBox.Location = New System.Drawing.Point(30, 19)
        Me.BluetoothAddressComboBox.Name = "BluetoothAddressComboBox"
        Me.BluetoothAddressComboBox.Size = New System.Drawing.Size(114, 23)
        Me.BluetoothAddressComboBox.TabIndex = 10
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.BluetoothAddressComboBox)
        Me.GroupBox4.Location = New System.Drawing.Point(12, 98)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(161, 51)
        Me.GroupBox4.TabIndex = 11
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "DUT Bluetooth Address"
        '
        'DatabaseQueryForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(649, 410)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.DataGridView)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.QueryButton)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "DatabaseQueryForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Report Database Viewer"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.DataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents QueryButton As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents DataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents PassedDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents DBInfoToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents FailedCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents PassedCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SINADCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents StereoPhaseCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents StereoSeparationCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents THDNCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents THDCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents LevelCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents BluetoothAddressComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents ToDateTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FromDateTextBox As System.Windows.Forms.TextBox
    Friend WithEvents BindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents IdxDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents StartDateDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BTAddrDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LimitCheckStatusDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TestSetDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PesqCheckBox As System.Windows.Forms.CheckBox
End Class
