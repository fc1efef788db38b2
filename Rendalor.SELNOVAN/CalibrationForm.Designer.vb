<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CalibrationForm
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CalibrationForm))
        Me.CalibrationFileGroupBox = New System.Windows.Forms.GroupBox
        Me.NewCalibrationFileButton = New System.Windows.Forms.Button
        Me.BrowseCalibrationFileButton = New System.Windows.Forms.Button
        Me.SetCalFilePathLabel = New System.Windows.Forms.Label
        Me.OKButton = New System.Windows.Forms.Button
        Me.EditCalibrationDataGroupBox = New System.Windows.Forms.GroupBox
        Me.CalibrationDataSortRowsButton = New System.Windows.Forms.Button
        Me.CalibrationDataPasteRowButton = New System.Windows.Forms.Button
        Me.CalibrationDataCopyRowButton = New System.Windows.Forms.Button
        Me.CalibrationDataDeleteRowButton = New System.Windows.Forms.Button
        Me.CalibrationDataAddRowButton = New System.Windows.Forms.Button
        Me.UpdateGraphButton = New System.Windows.Forms.Button
        Me.UndoChangesButton = New System.Windows.Forms.Button
        Me.SaveChangesButton = New System.Windows.Forms.Button
        Me.GraphControlPanel = New System.Windows.Forms.Panel
        Me.CalibrationDataGridView = New System.Windows.Forms.DataGridView
        Me.FrequencyTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.FrequencyUnitsColumn = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.LevelTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.CalibrationFileGroupBox.SuspendLayout()
        Me.EditCalibrationDataGroupBox.SuspendLayout()
        CType(Me.CalibrationDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CalibrationFileGroupBox
        '
        Me.CalibrationFileGroupBox.Controls.Add(Me.NewCalibrationFileButton)
        Me.CalibrationFileGroupBox.Controls.Add(Me.BrowseCalibrationFileButton)
        Me.CalibrationFileGroupBox.Controls.Add(Me.SetCalFilePathLabel)
        Me.CalibrationFileGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.CalibrationFileGroupBox.Location = New System.Drawing.Point(11, 11)
        Me.CalibrationFileGroupBox.Name = "CalibrationFileGroupBox"
        Me.CalibrationFileGroupBox.Size = New System.Drawing.Size(539, 82)
        Me.CalibrationFileGroupBox.TabIndex = 0
        Me.CalibrationFileGroupBox.TabStop = False
        Me.CalibrationFileGroupBox.Text = "Calibration File"
        '
        'NewCalibrationFileButton
        '
        Me.NewCalibrationFileButton.ForeColor = System.Drawing.Color.Black
        Me.NewCalibrationFileButton.Location = New System.Drawing.Point(429, 44)
        Me.NewCalibrationFileButton.Name = "NewCalibrationFileButton"
        Me.NewCalibrationFileButton.Size = New System.Drawing.Size(97, 22)
        Me.NewCalibrationFileButton.TabIndex = 1
        Me.NewCalibrationFileButton.Text = "New"
        Me.NewCalibrationFileButton.UseVisualStyleBackColor = True
        '
        'BrowseCalibrationFileButton
        '
        Me.BrowseCalibrationFileButton.ForeColor = System.Drawing.Color.Black
        Me.BrowseCalibrationFileButton.Location = New System.Drawing.Point(429, 16)
        Me.BrowseCalibrationFileButton.Name = "BrowseCalibrationFileButton"
        Me.BrowseCalibrationFileButton.Size = New System.Drawing.Size(97, 22)
        Me.BrowseCalibrationFileButton.TabIndex = 0
        Me.BrowseCalibrationFileButton.Text = "Browse Existing"
        Me.BrowseCalibrationFileButton.UseVisualStyleBackColor = True
        '
        'SetCalFilePathLabel
        '
        Me.SetCalFilePathLabel.ForeColor = System.Drawing.Color.Black
        Me.SetCalFilePathLabel.Location = New System.Drawing.Point(12, 16)
        Me.SetCalFilePathLabel.Name = "SetCalFilePathLabel"
        Me.SetCalFilePathLabel.Size = New System.Drawing.Size(395, 54)
        Me.SetCalFilePathLabel.TabIndex = 0
        Me.SetCalFilePathLabel.Text = "No File Selected"
        '
        'OKButton
        '
        Me.OKButton.Location = New System.Drawing.Point(473, 448)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(77, 22)
        Me.OKButton.TabIndex = 2
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'EditCalibrationDataGroupBox
        '
        Me.EditCalibrationDataGroupBox.Controls.Add(Me.CalibrationDataSortRowsButton)
        Me.EditCalibrationDataGroupBox.Controls.Add(Me.CalibrationDataPasteRowButton)
        Me.EditCalibrationDataGroupBox.Controls.Add(Me.CalibrationDataCopyRowButton)
        Me.EditCalibrationDataGroupBox.Controls.Add(Me.CalibrationDataDeleteRowButton)
        Me.EditCalibrationDataGroupBox.Controls.Add(Me.CalibrationDataAddRowButton)
        Me.EditCalibrationDataGroupBox.Controls.Add(Me.UpdateGraphButton)
        Me.EditCalibrationDataGroupBox.Controls.Add(Me.UndoChangesButton)
        Me.EditCalibrationDataGroupBox.Controls.Add(Me.SaveChangesButton)
        Me.EditCalibrationDataGroupBox.Controls.Add(Me.GraphControlPanel)
        Me.EditCalibrationDataGroupBox.Controls.Add(Me.CalibrationDataGridView)
        Me.EditCalibrationDataGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.EditCalibrationDataGroupBox.Location = New System.Drawing.Point(10, 99)
        Me.EditCalibrationDataGroupBox.Name = "EditCalibrationDataGroupBox"
        Me.EditCalibrationDataGroupBox.Size = New System.Drawing.Size(539, 343)
        Me.EditCalibrationDataGroupBox.TabIndex = 3
        Me.EditCalibrationDataGroupBox.TabStop = False
        Me.EditCalibrationDataGroupBox.Text = "Edit Calibration Data"
        '
        'CalibrationDataSortRowsButton
        '
        Me.CalibrationDataSortRowsButton.ForeColor = System.Drawing.Color.Black
        Me.CalibrationDataSortRowsButton.Location = New System.Drawing.Point(306, 309)
        Me.CalibrationDataSortRowsButton.Name = "CalibrationDataSortRowsButton"
        Me.CalibrationDataSortRowsButton.Size = New System.Drawing.Size(84, 22)
        Me.CalibrationDataSortRowsButton.TabIndex = 12
        Me.CalibrationDataSortRowsButton.Text = "Sort Rows"
        Me.CalibrationDataSortRowsButton.UseVisualStyleBackColor = True
        '
        'CalibrationDataPasteRowButton
        '
        Me.CalibrationDataPasteRowButton.ForeColor = System.Drawing.Color.Black
        Me.CalibrationDataPasteRowButton.Location = New System.Drawing.Point(306, 281)
        Me.CalibrationDataPasteRowButton.Name = "CalibrationDataPasteRowButton"
        Me.CalibrationDataPasteRowButton.Size = New System.Drawing.Size(84, 22)
        Me.CalibrationDataPasteRowButton.TabIndex = 11
        Me.CalibrationDataPasteRowButton.Text = "Paste Row"
        Me.CalibrationDataPasteRowButton.UseVisualStyleBackColor = True
        '
        'CalibrationDataCopyRowButton
        '
        Me.CalibrationDataCopyRowButton.ForeColor = System.Drawing.Color.Black
        Me.CalibrationDataCopyRowButton.Location = New System.Drawing.Point(306, 253)
        Me.CalibrationDataCopyRowButton.Name = "CalibrationDataCopyRowButton"
        Me.CalibrationDataCopyRowButton.Size = New System.Drawing.Size(84, 22)
        Me.CalibrationDataCopyRowButton.TabIndex = 10
        Me.CalibrationDataCopyRowButton.Text = "Copy Row"
        Me.CalibrationDataCopyRowButton.UseVisualStyleBackColor = True
        '
        'CalibrationDataDeleteRowButton
        '
        Me.CalibrationDataDeleteRowButton.ForeColor = System.Drawing.Color.Black
        Me.CalibrationDataDeleteRowButton.Location = New System.Drawing.Point(306, 225)
        Me.CalibrationDataDeleteRowButton.Name = "CalibrationDataDeleteRowButton"
        Me.CalibrationDataDeleteRowButton.Size = New System.Drawing.Size(84, 22)
        Me.CalibrationDataDeleteRowButton.TabIndex = 9
        Me.CalibrationDataDeleteRowButton.Text = "Delete Row"
        Me.CalibrationDataDeleteRowButton.UseVisualStyleBackColor = True
        '
        'CalibrationDataAddRowButton
        '
        Me.CalibrationDataAddRowButton.ForeColor = System.Drawing.Color.Black
        Me.CalibrationDataAddRowButton.Location = New System.Drawing.Point(306, 197)
        Me.CalibrationDataAddRowButton.Name = "CalibrationDataAddRowButton"
        Me.CalibrationDataAddRowButton.Size = New System.Drawing.Size(84, 22)
        Me.CalibrationDataAddRowButton.TabIndex = 8
        Me.CalibrationDataAddRowButton.Text = "Add Row"
        Me.CalibrationDataAddRowButton.UseVisualStyleBackColor = True
        '
        'UpdateGraphButton
        '
        Me.UpdateGraphButton.BackColor = System.Drawing.SystemColors.Control
        Me.UpdateGraphButton.ForeColor = System.Drawing.Color.Black
        Me.UpdateGraphButton.Location = New System.Drawing.Point(432, 197)
        Me.UpdateGraphButton.Name = "UpdateGraphButton"
        Me.UpdateGraphButton.Size = New System.Drawing.Size(93, 22)
        Me.UpdateGraphButton.TabIndex = 7
        Me.UpdateGraphButton.Text = "Update Graph"
        Me.UpdateGraphButton.UseVisualStyleBackColor = False
        '
        'UndoChangesButton
        '
        Me.UndoChangesButton.BackColor = System.Drawing.SystemColors.Control
        Me.UndoChangesButton.ForeColor = System.Drawing.Color.Black
        Me.UndoChangesButton.Location = New System.Drawing.Point(432, 281)
        Me.UndoChangesButton.Name = "UndoChangesButton"
        Me.UndoChangesButton.Size = New System.Drawing.Size(93, 22)
        Me.UndoChangesButton.TabIndex = 6
        Me.UndoChangesButton.Text = "Undo Changes"
        Me.UndoChangesButton.UseVisualStyleBackColor = False
        '
        'SaveChangesButton
        '
        Me.SaveChangesButton.BackColor = System.Drawing.SystemColors.Control
        Me.SaveChangesButton.ForeColor = System.Drawing.Color.Black
        Me.SaveChangesButton.Location = New System.Drawing.Point(432, 309)
        Me.SaveChangesButton.Name = "SaveChangesButton"
        Me.SaveChangesButton.Size = New System.Drawing.Size(93, 22)
        Me.SaveChangesButton.TabIndex = 5
        Me.SaveChangesButton.Text = "Save Changes"
        Me.SaveChangesButton.UseVisualStyleBackColor = False
        '
        'GraphControlPanel
        '
        Me.GraphControlPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.GraphControlPanel.Location = New System.Drawing.Point(12, 16)
        Me.GraphControlPanel.Name = "GraphControlPanel"
        Me.GraphControlPanel.Size = New System.Drawing.Size(513, 175)
        Me.GraphControlPanel.TabIndex = 4
        '
        'CalibrationDataGridView
        '
        Me.CalibrationDataGridView.AllowUserToAddRows = False
        Me.CalibrationDataGridView.AllowUserToDeleteRows = False
        Me.CalibrationDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.CalibrationDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.FrequencyTextBoxColumn, Me.FrequencyUnitsColumn, Me.LevelTextBoxColumn})
        Me.CalibrationDataGridView.Location = New System.Drawing.Point(11, 197)
        Me.CalibrationDataGridView.Name = "CalibrationDataGridView"
        Me.CalibrationDataGridView.RowHeadersVisible = False
        Me.CalibrationDataGridView.Size = New System.Drawing.Size(289, 134)
        Me.CalibrationDataGridView.TabIndex = 3
        '
        'FrequencyTextBoxColumn
        '
        Me.FrequencyTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        Me.FrequencyTextBoxColumn.DefaultCellStyle = DataGridViewCellStyle1
        Me.FrequencyTextBoxColumn.FillWeight = 27.0!
        Me.FrequencyTextBoxColumn.HeaderText = "Frequency"
        Me.FrequencyTextBoxColumn.Name = "FrequencyTextBoxColumn"
        Me.FrequencyTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.FrequencyTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'FrequencyUnitsColumn
        '
        Me.FrequencyUnitsColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        Me.FrequencyUnitsColumn.DefaultCellStyle = DataGridViewCellStyle2
        Me.FrequencyUnitsColumn.FillWeight = 35.0!
        Me.FrequencyUnitsColumn.HeaderText = "Frequency Units"
        Me.FrequencyUnitsColumn.Items.AddRange(New Object() {Me.mDataGridViewHzUnitText, Me.mDataGridViewkHzUnitText})
        Me.FrequencyUnitsColumn.Name = "FrequencyUnitsColumn"
        Me.FrequencyUnitsColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'LevelTextBoxColumn
        '
        Me.LevelTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.Black
        Me.LevelTextBoxColumn.DefaultCellStyle = DataGridViewCellStyle3
        Me.LevelTextBoxColumn.FillWeight = 38.0!
        Me.LevelTextBoxColumn.HeaderText = "Response (dB)"
        Me.LevelTextBoxColumn.Name = "LevelTextBoxColumn"
        Me.LevelTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.LevelTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'CalibrationForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(561, 476)
        Me.Controls.Add(Me.EditCalibrationDataGroupBox)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.CalibrationFileGroupBox)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CalibrationForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Calibration"
        Me.CalibrationFileGroupBox.ResumeLayout(False)
        Me.EditCalibrationDataGroupBox.ResumeLayout(False)
        CType(Me.CalibrationDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CalibrationFileGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents SetCalFilePathLabel As System.Windows.Forms.Label
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents BrowseCalibrationFileButton As System.Windows.Forms.Button
    Friend WithEvents EditCalibrationDataGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents NewCalibrationFileButton As System.Windows.Forms.Button
    Friend WithEvents CalibrationDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents GraphControlPanel As System.Windows.Forms.Panel
    Friend WithEvents UndoChangesButton As System.Windows.Forms.Button
    Friend WithEvents SaveChangesButton As System.Windows.Forms.Button
    Friend WithEvents UpdateGraphButton As System.Windows.Forms.Button
    Friend WithEvents CalibrationDataPasteRowButton As System.Windows.Forms.Button
    Friend WithEvents CalibrationDataCopyRowButton As System.Windows.Forms.Button
    Friend WithEvents CalibrationDataDeleteRowButton As System.Windows.Forms.Button
    Friend WithEvents CalibrationDataAddRowButton As System.Windows.Forms.Button
    Friend WithEvents FrequencyTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FrequencyUnitsColumn As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents LevelTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CalibrationDataSortRowsButton As System.Windows.Forms.Button
End Class
