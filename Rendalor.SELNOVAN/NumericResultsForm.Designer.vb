<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NumericResultsForm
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle34 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle40 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle41 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle43 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle36 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle37 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle38 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle39 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle42 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle44 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle45 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle46 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NumericResultsForm))
        Me.LevelMeasurementResultGroupBox = New System.Windows.Forms.GroupBox()
        Me.LevelMeasurementModeLabel = New System.Windows.Forms.Label()
        Me.LevelMeasurementDisplayModeButton = New System.Windows.Forms.Button()
        Me.LevelMeasurementResultDataGridView = New System.Windows.Forms.DataGridView()
        Me.MeasurementColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LeftChannelResultColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RightChannelResultColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ThdPlusNMeasurementResultGroupBox = New System.Windows.Forms.GroupBox()
        Me.ThdPlusNMeasurementResultDataGridView = New System.Windows.Forms.DataGridView()
        Me.DummyColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SinadMeasurementResultGroupBox = New System.Windows.Forms.GroupBox()
        Me.SinadMeasurementResultDataGridView = New System.Windows.Forms.DataGridView()
        Me.DummyColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StereoSeparationMeasurementResultGroupBox = New System.Windows.Forms.GroupBox()
        Me.StereoSeparationMeasurementResultDataGridView = New System.Windows.Forms.DataGridView()
        Me.DummyColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ThdMeasurementResultGroupBox = New System.Windows.Forms.GroupBox()
        Me.ThdMeasurementResultDataGridView = New System.Windows.Forms.DataGridView()
        Me.DummyColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StereoPhaseMeasurementResultGroupBox = New System.Windows.Forms.GroupBox()
        Me.StereoPhaseMeasurementResultDataGridView = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PesqMeasurementResultGroupBox = New System.Windows.Forms.GroupBox()
        Me.PesqMeasurementResultDataGridView = New System.Windows.Forms.DataGridView()
        Me.MeasTypeColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LeftMeasResultColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RightMeasResultColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PesqWarningTextBox = New System.Windows.Forms.TextBox()
        Me.LevelMeasurementResultGroupBox.SuspendLayout()
        CType(Me.LevelMeasurementResultDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ThdPlusNMeasurementResultGroupBox.SuspendLayout()
        CType(Me.ThdPlusNMeasurementResultDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SinadMeasurementResultGroupBox.SuspendLayout()
        CType(Me.SinadMeasurementResultDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StereoSeparationMeasurementResultGroupBox.SuspendLayout()
        CType(Me.StereoSeparationMeasurementResultDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ThdMeasurementResultGroupBox.SuspendLayout()
        CType(Me.ThdMeasurementResultDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StereoPhaseMeasurementResultGroupBox.SuspendLayout()
        CType(Me.StereoPhaseMeasurementResultDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PesqMeasurementResultGroupBox.SuspendLayout()
        CType(Me.PesqMeasurementResultDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LevelMeasurementResultGroupBox
        '
        Me.LevelMeasurementResultGroupBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.LevelMeasurementResultGroupBox.Controls.Add(Me.LevelMeasurementModeLabel)
        Me.LevelMeasurementResultGroupBox.Controls.Add(Me.LevelMeasurementDisplayModeButton)
        Me.LevelMeasurementResultGroupBox.Controls.Add(Me.LevelMeasurementResultDataGridView)
        Me.LevelMeasurementResultGroupBox.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LevelMeasurementResultGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.LevelMeasurementResultGroupBox.Location = New System.Drawing.Point(15, 12)
        Me.LevelMeasurementResultGroupBox.Name = "LevelMeasurementResultGroupBox"
        Me.LevelMeasurementResultGroupBox.Size = New System.Drawing.Size(242, 218)
        Me.LevelMeasurementResultGroupBox.TabIndex = 0
        Me.LevelMeasurementResultGroupBox.TabStop = False
        Me.LevelMeasurementResultGroupBox.Text = "Multiple Frequency Level Test"
        '
        'LevelMeasurementModeLabel
        '
        Me.LevelMeasurementModeLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LevelMeasurementModeLabel.AutoSize = True
        Me.LevelMeasurementModeLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LevelMeasurementModeLabel.ForeColor = System.Drawing.Color.Black
        Me.LevelMeasurementModeLabel.Location = New System.Drawing.Point(6, 197)
        Me.LevelMeasurementModeLabel.Name = "LevelMeasurementModeLabel"
        Me.LevelMeasurementModeLabel.Size = New System.Drawing.Size(105, 13)
        Me.LevelMeasurementModeLabel.TabIndex = 7
        Me.LevelMeasurementModeLabel.Text = "Measurement mode:"
        Me.LevelMeasurementModeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LevelMeasurementDisplayModeButton
        '
        Me.LevelMeasurementDisplayModeButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LevelMeasurementDisplayModeButton.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LevelMeasurementDisplayModeButton.ForeColor = System.Drawing.Color.Black
        Me.LevelMeasurementDisplayModeButton.Location = New System.Drawing.Point(131, 193)
        Me.LevelMeasurementDisplayModeButton.Name = "LevelMeasurementDisplayModeButton"
        Me.LevelMeasurementDisplayModeButton.Size = New System.Drawing.Size(108, 22)
        Me.LevelMeasurementDisplayModeButton.TabIndex = 6
        Me.LevelMeasurementDisplayModeButton.Text = "Show Bar Graph"
        Me.LevelMeasurementDisplayModeButton.UseVisualStyleBackColor = True
        '
        'LevelMeasurementResultDataGridView
        '
        Me.LevelMeasurementResultDataGridView.AllowUserToAddRows = False
        Me.LevelMeasurementResultDataGridView.AllowUserToDeleteRows = False
        Me.LevelMeasurementResultDataGridView.AllowUserToResizeColumns = False
        Me.LevelMeasurementResultDataGridView.AllowUserToResizeRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.LevelMeasurementResultDataGridView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.LevelMeasurementResultDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.LevelMeasurementResultDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.MeasurementColumn, Me.LeftChannelResultColumn, Me.RightChannelResultColumn})
        Me.LevelMeasurementResultDataGridView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LevelMeasurementResultDataGridView.Location = New System.Drawing.Point(3, 18)
        Me.LevelMeasurementResultDataGridView.Name = "LevelMeasurementResultDataGridView"
        Me.LevelMeasurementResultDataGridView.ReadOnly = True
        Me.LevelMeasurementResultDataGridView.ShowCellToolTips = False
        Me.LevelMeasurementResultDataGridView.Size = New System.Drawing.Size(236, 197)
        Me.LevelMeasurementResultDataGridView.TabIndex = 6
        '
        'MeasurementColumn
        '
        Me.MeasurementColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.MeasurementColumn.DefaultCellStyle = DataGridViewCellStyle12
        Me.MeasurementColumn.FillWeight = 25.0!
        Me.MeasurementColumn.HeaderText = ""
        Me.MeasurementColumn.Name = "MeasurementColumn"
        Me.MeasurementColumn.ReadOnly = True
        Me.MeasurementColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.MeasurementColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'LeftChannelResultColumn
        '
        Me.LeftChannelResultColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.LeftChannelResultColumn.DefaultCellStyle = DataGridViewCellStyle13
        Me.LeftChannelResultColumn.FillWeight = 37.5!
        Me.LeftChannelResultColumn.HeaderText = ""
        Me.LeftChannelResultColumn.Name = "LeftChannelResultColumn"
        Me.LeftChannelResultColumn.ReadOnly = True
        Me.LeftChannelResultColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.LeftChannelResultColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'RightChannelResultColumn
        '
        Me.RightChannelResultColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.RightChannelResultColumn.DefaultCellStyle = DataGridViewCellStyle2
        Me.RightChannelResultColumn.FillWeight = 37.7!
        Me.RightChannelResultColumn.HeaderText = ""
        Me.RightChannelResultColumn.Name = "RightChannelResultColumn"
        Me.RightChannelResultColumn.ReadOnly = True
        Me.RightChannelResultColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.RightChannelResultColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ThdPlusNMeasurementResultGroupBox
        '
        Me.ThdPlusNMeasurementResultGroupBox.Controls.Add(Me.ThdPlusNMeasurementResultDataGridView)
        Me.ThdPlusNMeasurementResultGroupBox.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ThdPlusNMeasurementResultGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.ThdPlusNMeasurementResultGroupBox.Location = New System.Drawing.Point(272, 86)
        Me.ThdPlusNMeasurementResultGroupBox.Name = "ThdPlusNMeasurementResultGroupBox"
        Me.ThdPlusNMeasurementResultGroupBox.Size = New System.Drawing.Size(187, 66)
        Me.ThdPlusNMeasurementResultGroupBox.TabIndex = 1
        Me.ThdPlusNMeasurementResultGroupBox.TabStop = False
        Me.ThdPlusNMeasurementResultGroupBox.Text = "THD+N"
        '
        'ThdPlusNMeasurementResultDataGridView
        '
        Me.ThdPlusNMeasurementResultDataGridView.AllowUserToAddRows = False
        Me.ThdPlusNMeasurementResultDataGridView.AllowUserToDeleteRows = False
        Me.ThdPlusNMeasurementResultDataGridView.AllowUserToResizeColumns = False
        Me.ThdPlusNMeasurementResultDataGridView.AllowUserToResizeRows = False
        Me.ThdPlusNMeasurementResultDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ThdPlusNMeasurementResultDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DummyColumn2, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn6})
        Me.ThdPlusNMeasurementResultDataGridView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ThdPlusNMeasurementResultDataGridView.Location = New System.Drawing.Point(3, 18)
        Me.ThdPlusNMeasurementResultDataGridView.Name = "ThdPlusNMeasurementResultDataGridView"
        Me.ThdPlusNMeasurementResultDataGridView.ReadOnly = True
        Me.ThdPlusNMeasurementResultDataGridView.ShowCellToolTips = False
        Me.ThdPlusNMeasurementResultDataGridView.Size = New System.Drawing.Size(181, 45)
        Me.ThdPlusNMeasurementResultDataGridView.TabIndex = 8
        '
        'DummyColumn2
        '
        Me.DummyColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle41.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle41.ForeColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle41.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle41.SelectionForeColor = System.Drawing.SystemColors.Control
        Me.DummyColumn2.DefaultCellStyle = DataGridViewCellStyle41
        Me.DummyColumn2.FillWeight = 1.0!
        Me.DummyColumn2.HeaderText = ""
        Me.DummyColumn2.Name = "DummyColumn2"
        Me.DummyColumn2.ReadOnly = True
        Me.DummyColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DummyColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle36.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle36.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle36.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle36.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle36.SelectionBackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle36.SelectionForeColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle36.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn5.DefaultCellStyle = DataGridViewCellStyle36
        Me.DataGridViewTextBoxColumn5.FillWeight = 50.0!
        Me.DataGridViewTextBoxColumn5.HeaderText = ""
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        Me.DataGridViewTextBoxColumn5.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle37.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle37.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle37.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle37.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle37.SelectionBackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle37.SelectionForeColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle37.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn6.DefaultCellStyle = DataGridViewCellStyle37
        Me.DataGridViewTextBoxColumn6.FillWeight = 50.0!
        Me.DataGridViewTextBoxColumn6.HeaderText = ""
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        Me.DataGridViewTextBoxColumn6.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'SinadMeasurementResultGroupBox
        '
        Me.SinadMeasurementResultGroupBox.Controls.Add(Me.SinadMeasurementResultDataGridView)
        Me.SinadMeasurementResultGroupBox.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SinadMeasurementResultGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.SinadMeasurementResultGroupBox.Location = New System.Drawing.Point(272, 164)
        Me.SinadMeasurementResultGroupBox.Name = "SinadMeasurementResultGroupBox"
        Me.SinadMeasurementResultGroupBox.Size = New System.Drawing.Size(187, 66)
        Me.SinadMeasurementResultGroupBox.TabIndex = 2
        Me.SinadMeasurementResultGroupBox.TabStop = False
        Me.SinadMeasurementResultGroupBox.Text = "SINAD"
        '
        'SinadMeasurementResultDataGridView
        '
        Me.SinadMeasurementResultDataGridView.AllowUserToAddRows = False
        Me.SinadMeasurementResultDataGridView.AllowUserToDeleteRows = False
        Me.SinadMeasurementResultDataGridView.AllowUserToResizeColumns = False
        Me.SinadMeasurementResultDataGridView.AllowUserToResizeRows = False
        Me.SinadMeasurementResultDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.SinadMeasurementResultDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DummyColumn3, Me.DataGridViewTextBoxColumn8, Me.DataGridViewTextBoxColumn9})
        Me.SinadMeasurementResultDataGridView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SinadMeasurementResultDataGridView.Location = New System.Drawing.Point(3, 18)
        Me.SinadMeasurementResultDataGridView.Name = "SinadMeasurementResultDataGridView"
        Me.SinadMeasurementResultDataGridView.ReadOnly = True
        Me.SinadMeasurementResultDataGridView.ShowCellToolTips = False
        Me.SinadMeasurementResultDataGridView.Size = New System.Drawing.Size(181, 45)
        Me.SinadMeasurementResultDataGridView.TabIndex = 8
        '
        'DummyColumn3
        '
        Me.DummyColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle40.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle40.ForeColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle40.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle40.SelectionForeColor = System.Drawing.SystemColors.Control
        Me.DummyColumn3.DefaultCellStyle = DataGridViewCellStyle40
        Me.DummyColumn3.FillWeight = 1.0!
        Me.DummyColumn3.HeaderText = ""
        Me.DummyColumn3.Name = "DummyColumn3"
        Me.DummyColumn3.ReadOnly = True
        Me.DummyColumn3.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DummyColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle42.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle42.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle42.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle42.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle42.SelectionBackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle42.SelectionForeColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle42.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn8.DefaultCellStyle = DataGridViewCellStyle42
        Me.DataGridViewTextBoxColumn8.FillWeight = 50.0!
        Me.DataGridViewTextBoxColumn8.HeaderText = ""
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.ReadOnly = True
        Me.DataGridViewTextBoxColumn8.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn9
        '
        Me.DataGridViewTextBoxColumn9.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle43.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle43.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle43.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle43.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle43.SelectionBackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle43.SelectionForeColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle43.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn9.DefaultCellStyle = DataGridViewCellStyle43
        Me.DataGridViewTextBoxColumn9.FillWeight = 50.0!
        Me.DataGridViewTextBoxColumn9.HeaderText = ""
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        Me.DataGridViewTextBoxColumn9.ReadOnly = True
        Me.DataGridViewTextBoxColumn9.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'StereoSeparationMeasurementResultGroupBox
        '
        Me.StereoSeparationMeasurementResultGroupBox.Controls.Add(Me.StereoSeparationMeasurementResultDataGridView)
        Me.StereoSeparationMeasurementResultGroupBox.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StereoSeparationMeasurementResultGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.StereoSeparationMeasurementResultGroupBox.Location = New System.Drawing.Point(475, 14)
        Me.StereoSeparationMeasurementResultGroupBox.Name = "StereoSeparationMeasurementResultGroupBox"
        Me.StereoSeparationMeasurementResultGroupBox.Size = New System.Drawing.Size(187, 66)
        Me.StereoSeparationMeasurementResultGroupBox.TabIndex = 3
        Me.StereoSeparationMeasurementResultGroupBox.TabStop = False
        Me.StereoSeparationMeasurementResultGroupBox.Text = "Stereo Separation"
        '
        'StereoSeparationMeasurementResultDataGridView
        '
        Me.StereoSeparationMeasurementResultDataGridView.AllowUserToAddRows = False
        Me.StereoSeparationMeasurementResultDataGridView.AllowUserToDeleteRows = False
        Me.StereoSeparationMeasurementResultDataGridView.AllowUserToResizeColumns = False
        Me.StereoSeparationMeasurementResultDataGridView.AllowUserToResizeRows = False
        Me.StereoSeparationMeasurementResultDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.StereoSeparationMeasurementResultDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DummyColumn4, Me.DataGridViewTextBoxColumn10})
        Me.StereoSeparationMeasurementResultDataGridView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StereoSeparationMeasurementResultDataGridView.Location = New System.Drawing.Point(3, 18)
        Me.StereoSeparationMeasurementResultDataGridView.Name = "StereoSeparationMeasurementResultDataGridView"
        Me.StereoSeparationMeasurementResultDataGridView.ReadOnly = True
        Me.StereoSeparationMeasurementResultDataGridView.ShowCellToolTips = False
        Me.StereoSeparationMeasurementResultDataGridView.Size = New System.Drawing.Size(181, 45)
        Me.StereoSeparationMeasurementResultDataGridView.TabIndex = 9
        '
        'DummyColumn4
        '
        Me.DummyColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DummyColumn4.DefaultCellStyle = DataGridViewCellStyle4
        Me.DummyColumn4.FillWeight = 1.0!
        Me.DummyColumn4.HeaderText = ""
        Me.DummyColumn4.Name = "DummyColumn4"
        Me.DummyColumn4.ReadOnly = True
        Me.DummyColumn4.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DummyColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn10
        '
        Me.DataGridViewTextBoxColumn10.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn10.DefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridViewTextBoxColumn10.HeaderText = ""
        Me.DataGridViewTextBoxColumn10.Name = "DataGridViewTextBoxColumn10"
        Me.DataGridViewTextBoxColumn10.ReadOnly = True
        Me.DataGridViewTextBoxColumn10.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn10.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ThdMeasurementResultGroupBox
        '
        Me.ThdMeasurementResultGroupBox.Controls.Add(Me.ThdMeasurementResultDataGridView)
        Me.ThdMeasurementResultGroupBox.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ThdMeasurementResultGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.ThdMeasurementResultGroupBox.Location = New System.Drawing.Point(272, 14)
        Me.ThdMeasurementResultGroupBox.Name = "ThdMeasurementResultGroupBox"
        Me.ThdMeasurementResultGroupBox.Size = New System.Drawing.Size(187, 64)
        Me.ThdMeasurementResultGroupBox.TabIndex = 4
        Me.ThdMeasurementResultGroupBox.TabStop = False
        Me.ThdMeasurementResultGroupBox.Text = "THD"
        '
        'ThdMeasurementResultDataGridView
        '
        Me.ThdMeasurementResultDataGridView.AllowUserToAddRows = False
        Me.ThdMeasurementResultDataGridView.AllowUserToDeleteRows = False
        Me.ThdMeasurementResultDataGridView.AllowUserToResizeColumns = False
        Me.ThdMeasurementResultDataGridView.AllowUserToResizeRows = False
        Me.ThdMeasurementResultDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ThdMeasurementResultDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DummyColumn, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3})
        Me.ThdMeasurementResultDataGridView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ThdMeasurementResultDataGridView.Location = New System.Drawing.Point(3, 18)
        Me.ThdMeasurementResultDataGridView.Name = "ThdMeasurementResultDataGridView"
        Me.ThdMeasurementResultDataGridView.ReadOnly = True
        Me.ThdMeasurementResultDataGridView.ShowCellToolTips = False
        Me.ThdMeasurementResultDataGridView.Size = New System.Drawing.Size(181, 43)
        Me.ThdMeasurementResultDataGridView.TabIndex = 7
        '
        'DummyColumn
        '
        Me.DummyColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.Control
        Me.DummyColumn.DefaultCellStyle = DataGridViewCellStyle3
        Me.DummyColumn.FillWeight = 1.0!
        Me.DummyColumn.HeaderText = ""
        Me.DummyColumn.Name = "DummyColumn"
        Me.DummyColumn.ReadOnly = True
        Me.DummyColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DummyColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn2.DefaultCellStyle = DataGridViewCellStyle15
        Me.DataGridViewTextBoxColumn2.FillWeight = 50.0!
        Me.DataGridViewTextBoxColumn2.HeaderText = ""
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle34.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle34.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle34.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle34.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle34.SelectionBackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle34.SelectionForeColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle34.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn3.DefaultCellStyle = DataGridViewCellStyle34
        Me.DataGridViewTextBoxColumn3.FillWeight = 50.0!
        Me.DataGridViewTextBoxColumn3.HeaderText = ""
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'StereoPhaseMeasurementResultGroupBox
        '
        Me.StereoPhaseMeasurementResultGroupBox.Controls.Add(Me.StereoPhaseMeasurementResultDataGridView)
        Me.StereoPhaseMeasurementResultGroupBox.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StereoPhaseMeasurementResultGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.StereoPhaseMeasurementResultGroupBox.Location = New System.Drawing.Point(475, 86)
        Me.StereoPhaseMeasurementResultGroupBox.Name = "StereoPhaseMeasurementResultGroupBox"
        Me.StereoPhaseMeasurementResultGroupBox.Size = New System.Drawing.Size(187, 66)
        Me.StereoPhaseMeasurementResultGroupBox.TabIndex = 5
        Me.StereoPhaseMeasurementResultGroupBox.TabStop = False
        Me.StereoPhaseMeasurementResultGroupBox.Text = "Stereo Phase"
        '
        'StereoPhaseMeasurementResultDataGridView
        '
        Me.StereoPhaseMeasurementResultDataGridView.AllowUserToAddRows = False
        Me.StereoPhaseMeasurementResultDataGridView.AllowUserToDeleteRows = False
        Me.StereoPhaseMeasurementResultDataGridView.AllowUserToResizeColumns = False
        Me.StereoPhaseMeasurementResultDataGridView.AllowUserToResizeRows = False
        Me.StereoPhaseMeasurementResultDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.StereoPhaseMeasurementResultDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn13, Me.DataGridViewTextBoxColumn14})
        Me.StereoPhaseMeasurementResultDataGridView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StereoPhaseMeasurementResultDataGridView.Location = New System.Drawing.Point(3, 18)
        Me.StereoPhaseMeasurementResultDataGridView.Name = "StereoPhaseMeasurementResultDataGridView"
        Me.StereoPhaseMeasurementResultDataGridView.ReadOnly = True
        Me.StereoPhaseMeasurementResultDataGridView.ShowCellToolTips = False
        Me.StereoPhaseMeasurementResultDataGridView.Size = New System.Drawing.Size(181, 45)
        Me.StereoPhaseMeasurementResultDataGridView.TabIndex = 10
        '
        'DataGridViewTextBoxColumn13
        '
        Me.DataGridViewTextBoxColumn13.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle38.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle38.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle38.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle38.ForeColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle38.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle38.SelectionForeColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle38.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn13.DefaultCellStyle = DataGridViewCellStyle38
        Me.DataGridViewTextBoxColumn13.FillWeight = 1.0!
        Me.DataGridViewTextBoxColumn13.HeaderText = ""
        Me.DataGridViewTextBoxColumn13.Name = "DataGridViewTextBoxColumn13"
        Me.DataGridViewTextBoxColumn13.ReadOnly = True
        Me.DataGridViewTextBoxColumn13.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn13.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn14
        '
        Me.DataGridViewTextBoxColumn14.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle39.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle39.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle39.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle39.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle39.SelectionBackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle39.SelectionForeColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle39.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn14.DefaultCellStyle = DataGridViewCellStyle39
        Me.DataGridViewTextBoxColumn14.HeaderText = ""
        Me.DataGridViewTextBoxColumn14.Name = "DataGridViewTextBoxColumn14"
        Me.DataGridViewTextBoxColumn14.ReadOnly = True
        Me.DataGridViewTextBoxColumn14.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn14.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'PesqMeasurementResultGroupBox
        '
        Me.PesqMeasurementResultGroupBox.Controls.Add(Me.PesqWarningTextBox)
        Me.PesqMeasurementResultGroupBox.Controls.Add(Me.PesqMeasurementResultDataGridView)
        Me.PesqMeasurementResultGroupBox.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PesqMeasurementResultGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.PesqMeasurementResultGroupBox.Location = New System.Drawing.Point(475, 164)
        Me.PesqMeasurementResultGroupBox.Name = "PesqMeasurementResultGroupBox"
        Me.PesqMeasurementResultGroupBox.Size = New System.Drawing.Size(187, 66)
        Me.PesqMeasurementResultGroupBox.TabIndex = 6
        Me.PesqMeasurementResultGroupBox.TabStop = False
        Me.PesqMeasurementResultGroupBox.Text = "PESQ / MOS"
        '
        'PesqMeasurementResultDataGridView
        '
        Me.PesqMeasurementResultDataGridView.AllowUserToAddRows = False
        Me.PesqMeasurementResultDataGridView.AllowUserToDeleteRows = False
        Me.PesqMeasurementResultDataGridView.AllowUserToResizeColumns = False
        Me.PesqMeasurementResultDataGridView.AllowUserToResizeRows = False
        Me.PesqMeasurementResultDataGridView.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.PesqMeasurementResultDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.PesqMeasurementResultDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.MeasTypeColumn, Me.LeftMeasResultColumn, Me.RightMeasResultColumn})
        Me.PesqMeasurementResultDataGridView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PesqMeasurementResultDataGridView.Location = New System.Drawing.Point(3, 18)
        Me.PesqMeasurementResultDataGridView.Name = "PesqMeasurementResultDataGridView"
        Me.PesqMeasurementResultDataGridView.ReadOnly = True
        Me.PesqMeasurementResultDataGridView.ShowCellToolTips = False
        Me.PesqMeasurementResultDataGridView.Size = New System.Drawing.Size(181, 45)
        Me.PesqMeasurementResultDataGridView.TabIndex = 9
        '
        'MeasTypeColumn
        '
        Me.MeasTypeColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle44.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle44.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle44.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle44.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle44.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle44.SelectionForeColor = System.Drawing.Color.Black
        Me.MeasTypeColumn.DefaultCellStyle = DataGridViewCellStyle44
        Me.MeasTypeColumn.FillWeight = 20.0!
        Me.MeasTypeColumn.HeaderText = ""
        Me.MeasTypeColumn.Name = "MeasTypeColumn"
        Me.MeasTypeColumn.ReadOnly = True
        Me.MeasTypeColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.MeasTypeColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'LeftMeasResultColumn
        '
        Me.LeftMeasResultColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle45.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle45.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle45.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle45.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle45.SelectionBackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle45.SelectionForeColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle45.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.LeftMeasResultColumn.DefaultCellStyle = DataGridViewCellStyle45
        Me.LeftMeasResultColumn.FillWeight = 40.0!
        Me.LeftMeasResultColumn.HeaderText = ""
        Me.LeftMeasResultColumn.Name = "LeftMeasResultColumn"
        Me.LeftMeasResultColumn.ReadOnly = True
        Me.LeftMeasResultColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.LeftMeasResultColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'RightMeasResultColumn
        '
        Me.RightMeasResultColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle46.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle46.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle46.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle46.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle46.SelectionBackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle46.SelectionForeColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle46.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.RightMeasResultColumn.DefaultCellStyle = DataGridViewCellStyle46
        Me.RightMeasResultColumn.FillWeight = 40.0!
        Me.RightMeasResultColumn.HeaderText = ""
        Me.RightMeasResultColumn.Name = "RightMeasResultColumn"
        Me.RightMeasResultColumn.ReadOnly = True
        Me.RightMeasResultColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.RightMeasResultColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'PesqWarningTextBox
        '
        Me.PesqWarningTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.PesqWarningTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.PesqWarningTextBox.ForeColor = System.Drawing.Color.Red
        Me.PesqWarningTextBox.Location = New System.Drawing.Point(3, 41)
        Me.PesqWarningTextBox.Multiline = True
        Me.PesqWarningTextBox.Name = "PesqWarningTextBox"
        Me.PesqWarningTextBox.ReadOnly = True
        Me.PesqWarningTextBox.Size = New System.Drawing.Size(181, 20)
        Me.PesqWarningTextBox.TabIndex = 10
        Me.PesqWarningTextBox.TabStop = False
        Me.PesqWarningTextBox.Text = "Warnings go here" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "and here."
        '
        'NumericResultsForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(678, 247)
        Me.Controls.Add(Me.PesqMeasurementResultGroupBox)
        Me.Controls.Add(Me.ThdMeasurementResultGroupBox)
        Me.Controls.Add(Me.SinadMeasurementResultGroupBox)
        Me.Controls.Add(Me.StereoPhaseMeasurementResultGroupBox)
        Me.Controls.Add(Me.ThdPlusNMeasurementResultGroupBox)
        Me.Controls.Add(Me.LevelMeasurementResultGroupBox)
        Me.Controls.Add(Me.StereoSeparationMeasurementResultGroupBox)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "NumericResultsForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "NumericResultsForm"
        Me.LevelMeasurementResultGroupBox.ResumeLayout(False)
        Me.LevelMeasurementResultGroupBox.PerformLayout()
        CType(Me.LevelMeasurementResultDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ThdPlusNMeasurementResultGroupBox.ResumeLayout(False)
        CType(Me.ThdPlusNMeasurementResultDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SinadMeasurementResultGroupBox.ResumeLayout(False)
        CType(Me.SinadMeasurementResultDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StereoSeparationMeasurementResultGroupBox.ResumeLayout(False)
        CType(Me.StereoSeparationMeasurementResultDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ThdMeasurementResultGroupBox.ResumeLayout(False)
        CType(Me.ThdMeasurementResultDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StereoPhaseMeasurementResultGroupBox.ResumeLayout(False)
        CType(Me.StereoPhaseMeasurementResultDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PesqMeasurementResultGroupBox.ResumeLayout(False)
        Me.PesqMeasurementResultGroupBox.PerformLayout()
        CType(Me.PesqMeasurementResultDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LevelMeasurementResultGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents ThdPlusNMeasurementResultGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents SinadMeasurementResultGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents StereoSeparationMeasurementResultGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents ThdMeasurementResultGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents StereoPhaseMeasurementResultGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents LevelMeasurementResultDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents ThdMeasurementResultDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents ThdPlusNMeasurementResultDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents SinadMeasurementResultDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents StereoSeparationMeasurementResultDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents StereoPhaseMeasurementResultDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents LevelMeasurementDisplayModeButton As System.Windows.Forms.Button
    Friend WithEvents LevelMeasurementModeLabel As System.Windows.Forms.Label
    Friend WithEvents DummyColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DummyColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DummyColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn13 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn14 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DummyColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PesqMeasurementResultGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents PesqMeasurementResultDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents MeasurementColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LeftChannelResultColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents RightChannelResultColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MeasTypeColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LeftMeasResultColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents RightMeasResultColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PesqWarningTextBox As System.Windows.Forms.TextBox
End Class
