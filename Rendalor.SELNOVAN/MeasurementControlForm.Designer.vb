<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MeasurementControlForm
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
        Me.components = New System.ComponentModel.Container
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Bluetooth Connection", -2, -2)
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Measurements", -2, -2)
        Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Database Update", -2, -2)
        Dim TreeNode4 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Generate Report", -2, -2)
        Dim TreeNode5 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Script Name", -2, -2, New System.Windows.Forms.TreeNode() {TreeNode1, TreeNode2, TreeNode3, TreeNode4})
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MeasurementControlForm))
        Me.TestPlanTreeViewTestCaseChildNodeContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TestCaseConfigureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LoopCounterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TestPlanTreeViewTestPlanNodeContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TestPlanRenameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.TestPlanAddTestCaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TestPlanTreeView = New System.Windows.Forms.TreeView
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.DisplayConfigurationDiagramButton = New System.Windows.Forms.Button
        Me.ConfigureTestSetButton = New System.Windows.Forms.Button
        Me.ConfigureMeasurementsButton = New System.Windows.Forms.Button
        Me.BluetoothConfigurationButton = New System.Windows.Forms.Button
        Me.BluetoothProfileConfigurationButton = New System.Windows.Forms.Button
        Me.BluetoothConnectionGroupBox = New System.Windows.Forms.GroupBox
        Me.DutFriendlyNameTextBox = New System.Windows.Forms.TextBox
        Me.BluetoothProfileSummaryLabel = New System.Windows.Forms.Label
        Me.DutFriendlyNameIdentifierLabel = New System.Windows.Forms.Label
        Me.DutAddressTextBox = New System.Windows.Forms.TextBox
        Me.BluetoothConnectionButton = New System.Windows.Forms.Button
        Me.DutAddressIdentifierLabel = New System.Windows.Forms.Label
        Me.SystemModeComboBox = New System.Windows.Forms.ComboBox
        Me.MeasurementModeTabControl = New System.Windows.Forms.TabControl
        Me.ContinuousMeasurementModeTabPage = New System.Windows.Forms.TabPage
        Me.SystemModeGroupBox = New System.Windows.Forms.GroupBox
        Me.ConfigurationDiagramGroupBox = New System.Windows.Forms.GroupBox
        Me.MeasurementsGroupBox = New System.Windows.Forms.GroupBox
        Me.OutputLevelValueLabel = New System.Windows.Forms.Label
        Me.ReferenceFrequencyValueLabel = New System.Windows.Forms.Label
        Me.OutputLevelLabel = New System.Windows.Forms.Label
        Me.ReferenceFrequencyLabel = New System.Windows.Forms.Label
        Me.Mt8855aGroupBox = New System.Windows.Forms.GroupBox
        Me.ScriptMeasurementModeTabPage = New System.Windows.Forms.TabPage
        Me.AutoTestNotSupportedLabel = New System.Windows.Forms.Label
        Me.ShowReportButton = New System.Windows.Forms.Button
        Me.TestPlanTreeViewTestCaseNodeContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TestCaseRenameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TestCaseDeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TestCaseDuplicateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.TestCaseSetToDefaultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TestCaseCopyFromManualTestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TestCaseCopyToManualTestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RunButtonToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.StopButton = New System.Windows.Forms.Button
        Me.RunOnceButton = New System.Windows.Forms.Button
        Me.RunContinuousButton = New System.Windows.Forms.Button
        Me.PassThroughCalButton = New System.Windows.Forms.Button
        Me.TestPlanTreeViewTestCaseChildNodeContextMenuStrip.SuspendLayout()
        Me.TestPlanTreeViewTestPlanNodeContextMenuStrip.SuspendLayout()
        Me.BluetoothConnectionGroupBox.SuspendLayout()
        Me.MeasurementModeTabControl.SuspendLayout()
        Me.ContinuousMeasurementModeTabPage.SuspendLayout()
        Me.SystemModeGroupBox.SuspendLayout()
        Me.ConfigurationDiagramGroupBox.SuspendLayout()
        Me.MeasurementsGroupBox.SuspendLayout()
        Me.Mt8855aGroupBox.SuspendLayout()
        Me.ScriptMeasurementModeTabPage.SuspendLayout()
        Me.TestPlanTreeViewTestCaseNodeContextMenuStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'TestPlanTreeViewTestCaseChildNodeContextMenuStrip
        '
        Me.TestPlanTreeViewTestCaseChildNodeContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TestCaseConfigureToolStripMenuItem, Me.LoopCounterToolStripMenuItem})
        Me.TestPlanTreeViewTestCaseChildNodeContextMenuStrip.Name = "ScriptNodeContextMenuStrip"
        Me.TestPlanTreeViewTestCaseChildNodeContextMenuStrip.ShowImageMargin = False
        Me.TestPlanTreeViewTestCaseChildNodeContextMenuStrip.Size = New System.Drawing.Size(124, 48)
        '
        'TestCaseConfigureToolStripMenuItem
        '
        Me.TestCaseConfigureToolStripMenuItem.Name = "TestCaseConfigureToolStripMenuItem"
        Me.TestCaseConfigureToolStripMenuItem.Size = New System.Drawing.Size(123, 22)
        Me.TestCaseConfigureToolStripMenuItem.Text = "Configure"
        '
        'LoopCounterToolStripMenuItem
        '
        Me.LoopCounterToolStripMenuItem.Name = "LoopCounterToolStripMenuItem"
        Me.LoopCounterToolStripMenuItem.Size = New System.Drawing.Size(123, 22)
        Me.LoopCounterToolStripMenuItem.Text = "Set Loop Count"
        '
        'TestPlanTreeViewTestPlanNodeContextMenuStrip
        '
        Me.TestPlanTreeViewTestPlanNodeContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TestPlanRenameToolStripMenuItem, Me.ToolStripSeparator4, Me.TestPlanAddTestCaseToolStripMenuItem})
        Me.TestPlanTreeViewTestPlanNodeContextMenuStrip.Name = "ScriptNodeContextMenuStrip"
        Me.TestPlanTreeViewTestPlanNodeContextMenuStrip.ShowImageMargin = False
        Me.TestPlanTreeViewTestPlanNodeContextMenuStrip.Size = New System.Drawing.Size(120, 54)
        '
        'TestPlanRenameToolStripMenuItem
        '
        Me.TestPlanRenameToolStripMenuItem.Name = "TestPlanRenameToolStripMenuItem"
        Me.TestPlanRenameToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.TestPlanRenameToolStripMenuItem.Text = "Rename"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(116, 6)
        '
        'TestPlanAddTestCaseToolStripMenuItem
        '
        Me.TestPlanAddTestCaseToolStripMenuItem.Name = "TestPlanAddTestCaseToolStripMenuItem"
        Me.TestPlanAddTestCaseToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.TestPlanAddTestCaseToolStripMenuItem.Text = "Add Test Case"
        '
        'TestPlanTreeView
        '
        Me.TestPlanTreeView.BackColor = System.Drawing.Color.White
        Me.TestPlanTreeView.CheckBoxes = True
        Me.TestPlanTreeView.Dock = System.Windows.Forms.DockStyle.Top
        Me.TestPlanTreeView.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TestPlanTreeView.Indent = 20
        Me.TestPlanTreeView.ItemHeight = 20
        Me.TestPlanTreeView.Location = New System.Drawing.Point(3, 3)
        Me.TestPlanTreeView.Name = "TestPlanTreeView"
        TreeNode1.Checked = True
        TreeNode1.ContextMenuStrip = Me.TestPlanTreeViewTestCaseChildNodeContextMenuStrip
        TreeNode1.ImageIndex = -2
        TreeNode1.Name = "Node1"
        TreeNode1.SelectedImageIndex = -2
        TreeNode1.Text = "Bluetooth Connection"
        TreeNode1.ToolTipText = "Right-Click for further options"
        TreeNode2.Checked = True
        TreeNode2.ImageIndex = -2
        TreeNode2.Name = "Node5"
        TreeNode2.SelectedImageIndex = -2
        TreeNode2.Tag = "5"
        TreeNode2.Text = "Measurements"
        TreeNode2.ToolTipText = "Right-click for further options"
        TreeNode3.Checked = True
        TreeNode3.ImageIndex = -2
        TreeNode3.Name = "Node6"
        TreeNode3.SelectedImageIndex = -2
        TreeNode3.Text = "Database Update"
        TreeNode4.Checked = True
        TreeNode4.ImageIndex = -2
        TreeNode4.Name = "Node1"
        TreeNode4.SelectedImageIndex = -2
        TreeNode4.Text = "Generate Report"
        TreeNode5.Checked = True
        TreeNode5.ContextMenuStrip = Me.TestPlanTreeViewTestPlanNodeContextMenuStrip
        TreeNode5.ImageIndex = -2
        TreeNode5.Name = "Node0"
        TreeNode5.SelectedImageIndex = -2
        TreeNode5.Text = "Script Name"
        TreeNode5.ToolTipText = "Right-Click for further options"
        Me.TestPlanTreeView.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode5})
        Me.TestPlanTreeView.ShowNodeToolTips = True
        Me.TestPlanTreeView.Size = New System.Drawing.Size(278, 496)
        Me.TestPlanTreeView.TabIndex = 0
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        Me.ImageList1.Images.SetKeyName(4, "")
        Me.ImageList1.Images.SetKeyName(5, "")
        Me.ImageList1.Images.SetKeyName(6, "")
        Me.ImageList1.Images.SetKeyName(7, "")
        Me.ImageList1.Images.SetKeyName(8, "")
        '
        'DisplayConfigurationDiagramButton
        '
        Me.DisplayConfigurationDiagramButton.ForeColor = System.Drawing.Color.Black
        Me.DisplayConfigurationDiagramButton.Location = New System.Drawing.Point(45, 19)
        Me.DisplayConfigurationDiagramButton.Name = "DisplayConfigurationDiagramButton"
        Me.DisplayConfigurationDiagramButton.Size = New System.Drawing.Size(172, 22)
        Me.DisplayConfigurationDiagramButton.TabIndex = 0
        Me.DisplayConfigurationDiagramButton.Text = "Display Diagram"
        Me.DisplayConfigurationDiagramButton.UseVisualStyleBackColor = True
        '
        'ConfigureTestSetButton
        '
        Me.ConfigureTestSetButton.ForeColor = System.Drawing.Color.Black
        Me.ConfigureTestSetButton.Location = New System.Drawing.Point(45, 19)
        Me.ConfigureTestSetButton.Name = "ConfigureTestSetButton"
        Me.ConfigureTestSetButton.Size = New System.Drawing.Size(172, 22)
        Me.ConfigureTestSetButton.TabIndex = 0
        Me.ConfigureTestSetButton.Text = "Configure MT8855A"
        Me.ConfigureTestSetButton.UseVisualStyleBackColor = True
        '
        'ConfigureMeasurementsButton
        '
        Me.ConfigureMeasurementsButton.ForeColor = System.Drawing.Color.Black
        Me.ConfigureMeasurementsButton.Location = New System.Drawing.Point(45, 19)
        Me.ConfigureMeasurementsButton.Name = "ConfigureMeasurementsButton"
        Me.ConfigureMeasurementsButton.Size = New System.Drawing.Size(172, 22)
        Me.ConfigureMeasurementsButton.TabIndex = 0
        Me.ConfigureMeasurementsButton.Text = "Configure Measurements"
        Me.ConfigureMeasurementsButton.UseVisualStyleBackColor = True
        '
        'BluetoothConfigurationButton
        '
        Me.BluetoothConfigurationButton.ForeColor = System.Drawing.Color.Black
        Me.BluetoothConfigurationButton.Location = New System.Drawing.Point(45, 55)
        Me.BluetoothConfigurationButton.Name = "BluetoothConfigurationButton"
        Me.BluetoothConfigurationButton.Size = New System.Drawing.Size(172, 22)
        Me.BluetoothConfigurationButton.TabIndex = 1
        Me.BluetoothConfigurationButton.Text = "Configure Connection"
        Me.BluetoothConfigurationButton.UseVisualStyleBackColor = True
        '
        'BluetoothProfileConfigurationButton
        '
        Me.BluetoothProfileConfigurationButton.ForeColor = System.Drawing.Color.Black
        Me.BluetoothProfileConfigurationButton.Location = New System.Drawing.Point(45, 18)
        Me.BluetoothProfileConfigurationButton.Name = "BluetoothProfileConfigurationButton"
        Me.BluetoothProfileConfigurationButton.Size = New System.Drawing.Size(172, 22)
        Me.BluetoothProfileConfigurationButton.TabIndex = 0
        Me.BluetoothProfileConfigurationButton.Text = "Configure Profile"
        Me.BluetoothProfileConfigurationButton.UseVisualStyleBackColor = True
        '
        'BluetoothConnectionGroupBox
        '
        Me.BluetoothConnectionGroupBox.Controls.Add(Me.DutFriendlyNameTextBox)
        Me.BluetoothConnectionGroupBox.Controls.Add(Me.BluetoothProfileSummaryLabel)
        Me.BluetoothConnectionGroupBox.Controls.Add(Me.BluetoothConfigurationButton)
        Me.BluetoothConnectionGroupBox.Controls.Add(Me.DutFriendlyNameIdentifierLabel)
        Me.BluetoothConnectionGroupBox.Controls.Add(Me.DutAddressTextBox)
        Me.BluetoothConnectionGroupBox.Controls.Add(Me.BluetoothProfileConfigurationButton)
        Me.BluetoothConnectionGroupBox.Controls.Add(Me.BluetoothConnectionButton)
        Me.BluetoothConnectionGroupBox.Controls.Add(Me.DutAddressIdentifierLabel)
        Me.BluetoothConnectionGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.BluetoothConnectionGroupBox.Location = New System.Drawing.Point(12, 55)
        Me.BluetoothConnectionGroupBox.Name = "BluetoothConnectionGroupBox"
        Me.BluetoothConnectionGroupBox.Size = New System.Drawing.Size(264, 261)
        Me.BluetoothConnectionGroupBox.TabIndex = 1
        Me.BluetoothConnectionGroupBox.TabStop = False
        Me.BluetoothConnectionGroupBox.Text = "Bluetooth"
        '
        'DutFriendlyNameTextBox
        '
        Me.DutFriendlyNameTextBox.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DutFriendlyNameTextBox.Location = New System.Drawing.Point(14, 200)
        Me.DutFriendlyNameTextBox.Name = "DutFriendlyNameTextBox"
        Me.DutFriendlyNameTextBox.ReadOnly = True
        Me.DutFriendlyNameTextBox.Size = New System.Drawing.Size(243, 21)
        Me.DutFriendlyNameTextBox.TabIndex = 6
        Me.DutFriendlyNameTextBox.TabStop = False
        '
        'BluetoothProfileSummaryLabel
        '
        Me.BluetoothProfileSummaryLabel.AutoSize = True
        Me.BluetoothProfileSummaryLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BluetoothProfileSummaryLabel.ForeColor = System.Drawing.Color.Black
        Me.BluetoothProfileSummaryLabel.Location = New System.Drawing.Point(14, 234)
        Me.BluetoothProfileSummaryLabel.Name = "BluetoothProfileSummaryLabel"
        Me.BluetoothProfileSummaryLabel.Size = New System.Drawing.Size(91, 13)
        Me.BluetoothProfileSummaryLabel.TabIndex = 7
        Me.BluetoothProfileSummaryLabel.Text = "MT8855A Role:"
        '
        'DutFriendlyNameIdentifierLabel
        '
        Me.DutFriendlyNameIdentifierLabel.AutoSize = True
        Me.DutFriendlyNameIdentifierLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DutFriendlyNameIdentifierLabel.ForeColor = System.Drawing.Color.Black
        Me.DutFriendlyNameIdentifierLabel.Location = New System.Drawing.Point(14, 184)
        Me.DutFriendlyNameIdentifierLabel.Name = "DutFriendlyNameIdentifierLabel"
        Me.DutFriendlyNameIdentifierLabel.Size = New System.Drawing.Size(116, 13)
        Me.DutFriendlyNameIdentifierLabel.TabIndex = 5
        Me.DutFriendlyNameIdentifierLabel.Text = "DUT Friendly Name:"
        '
        'DutAddressTextBox
        '
        Me.DutAddressTextBox.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DutAddressTextBox.Location = New System.Drawing.Point(14, 146)
        Me.DutAddressTextBox.Name = "DutAddressTextBox"
        Me.DutAddressTextBox.ReadOnly = True
        Me.DutAddressTextBox.Size = New System.Drawing.Size(243, 21)
        Me.DutAddressTextBox.TabIndex = 4
        Me.DutAddressTextBox.TabStop = False
        '
        'BluetoothConnectionButton
        '
        Me.BluetoothConnectionButton.ForeColor = System.Drawing.Color.Black
        Me.BluetoothConnectionButton.Location = New System.Drawing.Point(45, 91)
        Me.BluetoothConnectionButton.Name = "BluetoothConnectionButton"
        Me.BluetoothConnectionButton.Size = New System.Drawing.Size(172, 22)
        Me.BluetoothConnectionButton.TabIndex = 2
        Me.BluetoothConnectionButton.Text = "Create Connection"
        Me.BluetoothConnectionButton.UseVisualStyleBackColor = True
        '
        'DutAddressIdentifierLabel
        '
        Me.DutAddressIdentifierLabel.AutoSize = True
        Me.DutAddressIdentifierLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DutAddressIdentifierLabel.ForeColor = System.Drawing.Color.Black
        Me.DutAddressIdentifierLabel.Location = New System.Drawing.Point(14, 130)
        Me.DutAddressIdentifierLabel.Name = "DutAddressIdentifierLabel"
        Me.DutAddressIdentifierLabel.Size = New System.Drawing.Size(82, 13)
        Me.DutAddressIdentifierLabel.TabIndex = 3
        Me.DutAddressIdentifierLabel.Text = "DUT Address:"
        '
        'SystemModeComboBox
        '
        Me.SystemModeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SystemModeComboBox.DropDownWidth = 159
        Me.SystemModeComboBox.FormattingEnabled = True
        Me.SystemModeComboBox.Items.AddRange(New Object() {"Bluetooth Audio Measurements", "Bluetooth Pass Through", "Analogue Audio Measurements"})
        Me.SystemModeComboBox.Location = New System.Drawing.Point(46, 16)
        Me.SystemModeComboBox.MaxDropDownItems = 3
        Me.SystemModeComboBox.Name = "SystemModeComboBox"
        Me.SystemModeComboBox.Size = New System.Drawing.Size(172, 21)
        Me.SystemModeComboBox.TabIndex = 0
        '
        'MeasurementModeTabControl
        '
        Me.MeasurementModeTabControl.Controls.Add(Me.ContinuousMeasurementModeTabPage)
        Me.MeasurementModeTabControl.Controls.Add(Me.ScriptMeasurementModeTabPage)
        Me.MeasurementModeTabControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.MeasurementModeTabControl.Enabled = False
        Me.MeasurementModeTabControl.ItemSize = New System.Drawing.Size(144, 18)
        Me.MeasurementModeTabControl.Location = New System.Drawing.Point(0, 0)
        Me.MeasurementModeTabControl.Name = "MeasurementModeTabControl"
        Me.MeasurementModeTabControl.Padding = New System.Drawing.Point(0, 0)
        Me.MeasurementModeTabControl.SelectedIndex = 0
        Me.MeasurementModeTabControl.Size = New System.Drawing.Size(292, 580)
        Me.MeasurementModeTabControl.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.MeasurementModeTabControl.TabIndex = 0
        '
        'ContinuousMeasurementModeTabPage
        '
        Me.ContinuousMeasurementModeTabPage.Controls.Add(Me.SystemModeGroupBox)
        Me.ContinuousMeasurementModeTabPage.Controls.Add(Me.ConfigurationDiagramGroupBox)
        Me.ContinuousMeasurementModeTabPage.Controls.Add(Me.MeasurementsGroupBox)
        Me.ContinuousMeasurementModeTabPage.Controls.Add(Me.Mt8855aGroupBox)
        Me.ContinuousMeasurementModeTabPage.Controls.Add(Me.BluetoothConnectionGroupBox)
        Me.ContinuousMeasurementModeTabPage.Location = New System.Drawing.Point(4, 22)
        Me.ContinuousMeasurementModeTabPage.Name = "ContinuousMeasurementModeTabPage"
        Me.ContinuousMeasurementModeTabPage.Size = New System.Drawing.Size(284, 554)
        Me.ContinuousMeasurementModeTabPage.TabIndex = 0
        Me.ContinuousMeasurementModeTabPage.Text = "Manual Test"
        Me.ContinuousMeasurementModeTabPage.UseVisualStyleBackColor = True
        '
        'SystemModeGroupBox
        '
        Me.SystemModeGroupBox.Controls.Add(Me.SystemModeComboBox)
        Me.SystemModeGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.SystemModeGroupBox.Location = New System.Drawing.Point(11, 6)
        Me.SystemModeGroupBox.Name = "SystemModeGroupBox"
        Me.SystemModeGroupBox.Size = New System.Drawing.Size(264, 45)
        Me.SystemModeGroupBox.TabIndex = 0
        Me.SystemModeGroupBox.TabStop = False
        Me.SystemModeGroupBox.Text = "System Mode"
        '
        'ConfigurationDiagramGroupBox
        '
        Me.ConfigurationDiagramGroupBox.Controls.Add(Me.DisplayConfigurationDiagramButton)
        Me.ConfigurationDiagramGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.ConfigurationDiagramGroupBox.Location = New System.Drawing.Point(12, 491)
        Me.ConfigurationDiagramGroupBox.Name = "ConfigurationDiagramGroupBox"
        Me.ConfigurationDiagramGroupBox.Size = New System.Drawing.Size(264, 56)
        Me.ConfigurationDiagramGroupBox.TabIndex = 4
        Me.ConfigurationDiagramGroupBox.TabStop = False
        Me.ConfigurationDiagramGroupBox.Text = "Configuration Diagram"
        '
        'MeasurementsGroupBox
        '
        Me.MeasurementsGroupBox.Controls.Add(Me.OutputLevelValueLabel)
        Me.MeasurementsGroupBox.Controls.Add(Me.ReferenceFrequencyValueLabel)
        Me.MeasurementsGroupBox.Controls.Add(Me.OutputLevelLabel)
        Me.MeasurementsGroupBox.Controls.Add(Me.ReferenceFrequencyLabel)
        Me.MeasurementsGroupBox.Controls.Add(Me.ConfigureMeasurementsButton)
        Me.MeasurementsGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.MeasurementsGroupBox.Location = New System.Drawing.Point(12, 381)
        Me.MeasurementsGroupBox.Name = "MeasurementsGroupBox"
        Me.MeasurementsGroupBox.Size = New System.Drawing.Size(264, 105)
        Me.MeasurementsGroupBox.TabIndex = 3
        Me.MeasurementsGroupBox.TabStop = False
        Me.MeasurementsGroupBox.Text = "Measurements"
        '
        'OutputLevelValueLabel
        '
        Me.OutputLevelValueLabel.AutoSize = True
        Me.OutputLevelValueLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OutputLevelValueLabel.ForeColor = System.Drawing.Color.Black
        Me.OutputLevelValueLabel.Location = New System.Drawing.Point(153, 76)
        Me.OutputLevelValueLabel.Name = "OutputLevelValueLabel"
        Me.OutputLevelValueLabel.Size = New System.Drawing.Size(104, 13)
        Me.OutputLevelValueLabel.TabIndex = 4
        Me.OutputLevelValueLabel.Text = "-40.00 dBFS Peak"
        '
        'ReferenceFrequencyValueLabel
        '
        Me.ReferenceFrequencyValueLabel.AutoSize = True
        Me.ReferenceFrequencyValueLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReferenceFrequencyValueLabel.ForeColor = System.Drawing.Color.Black
        Me.ReferenceFrequencyValueLabel.Location = New System.Drawing.Point(153, 52)
        Me.ReferenceFrequencyValueLabel.Name = "ReferenceFrequencyValueLabel"
        Me.ReferenceFrequencyValueLabel.Size = New System.Drawing.Size(45, 13)
        Me.ReferenceFrequencyValueLabel.TabIndex = 3
        Me.ReferenceFrequencyValueLabel.Text = "997 Hz"
        '
        'OutputLevelLabel
        '
        Me.OutputLevelLabel.AutoSize = True
        Me.OutputLevelLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OutputLevelLabel.ForeColor = System.Drawing.Color.Black
        Me.OutputLevelLabel.Location = New System.Drawing.Point(11, 76)
        Me.OutputLevelLabel.Name = "OutputLevelLabel"
        Me.OutputLevelLabel.Size = New System.Drawing.Size(146, 13)
        Me.OutputLevelLabel.TabIndex = 2
        Me.OutputLevelLabel.Text = "Bluetooth Digital Output:"
        '
        'ReferenceFrequencyLabel
        '
        Me.ReferenceFrequencyLabel.AutoSize = True
        Me.ReferenceFrequencyLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReferenceFrequencyLabel.ForeColor = System.Drawing.Color.Black
        Me.ReferenceFrequencyLabel.Location = New System.Drawing.Point(11, 52)
        Me.ReferenceFrequencyLabel.Name = "ReferenceFrequencyLabel"
        Me.ReferenceFrequencyLabel.Size = New System.Drawing.Size(130, 13)
        Me.ReferenceFrequencyLabel.TabIndex = 1
        Me.ReferenceFrequencyLabel.Text = "Reference Frequency:"
        '
        'Mt8855aGroupBox
        '
        Me.Mt8855aGroupBox.Controls.Add(Me.ConfigureTestSetButton)
        Me.Mt8855aGroupBox.ForeColor = System.Drawing.Color.Blue
        Me.Mt8855aGroupBox.Location = New System.Drawing.Point(12, 320)
        Me.Mt8855aGroupBox.Name = "Mt8855aGroupBox"
        Me.Mt8855aGroupBox.Size = New System.Drawing.Size(264, 56)
        Me.Mt8855aGroupBox.TabIndex = 2
        Me.Mt8855aGroupBox.TabStop = False
        Me.Mt8855aGroupBox.Text = "MT8855A"
        '
        'ScriptMeasurementModeTabPage
        '
        Me.ScriptMeasurementModeTabPage.Controls.Add(Me.AutoTestNotSupportedLabel)
        Me.ScriptMeasurementModeTabPage.Controls.Add(Me.ShowReportButton)
        Me.ScriptMeasurementModeTabPage.Controls.Add(Me.TestPlanTreeView)
        Me.ScriptMeasurementModeTabPage.Location = New System.Drawing.Point(4, 22)
        Me.ScriptMeasurementModeTabPage.Name = "ScriptMeasurementModeTabPage"
        Me.ScriptMeasurementModeTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.ScriptMeasurementModeTabPage.Size = New System.Drawing.Size(284, 554)
        Me.ScriptMeasurementModeTabPage.TabIndex = 1
        Me.ScriptMeasurementModeTabPage.Text = "Auto Test"
        Me.ScriptMeasurementModeTabPage.UseVisualStyleBackColor = True
        '
        'AutoTestNotSupportedLabel
        '
        Me.AutoTestNotSupportedLabel.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AutoTestNotSupportedLabel.Location = New System.Drawing.Point(25, 251)
        Me.AutoTestNotSupportedLabel.Name = "AutoTestNotSupportedLabel"
        Me.AutoTestNotSupportedLabel.Size = New System.Drawing.Size(234, 49)
        Me.AutoTestNotSupportedLabel.TabIndex = 1
        Me.AutoTestNotSupportedLabel.Text = "Auto Test is not supported in Pass Through mode."
        Me.AutoTestNotSupportedLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.AutoTestNotSupportedLabel.Visible = False
        '
        'ShowReportButton
        '
        Me.ShowReportButton.Location = New System.Drawing.Point(8, 505)
        Me.ShowReportButton.Name = "ShowReportButton"
        Me.ShowReportButton.Size = New System.Drawing.Size(268, 23)
        Me.ShowReportButton.TabIndex = 2
        Me.ShowReportButton.Text = "Show Report..."
        Me.ShowReportButton.UseVisualStyleBackColor = True
        '
        'TestPlanTreeViewTestCaseNodeContextMenuStrip
        '
        Me.TestPlanTreeViewTestCaseNodeContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TestCaseRenameToolStripMenuItem, Me.TestCaseDeleteToolStripMenuItem, Me.TestCaseDuplicateToolStripMenuItem, Me.ToolStripSeparator1, Me.TestCaseSetToDefaultsToolStripMenuItem, Me.TestCaseCopyFromManualTestToolStripMenuItem, Me.TestCaseCopyToManualTestToolStripMenuItem})
        Me.TestPlanTreeViewTestCaseNodeContextMenuStrip.Name = "MeasurementNodeContextMenuStrip"
        Me.TestPlanTreeViewTestCaseNodeContextMenuStrip.ShowImageMargin = False
        Me.TestPlanTreeViewTestCaseNodeContextMenuStrip.Size = New System.Drawing.Size(161, 142)
        '
        'TestCaseRenameToolStripMenuItem
        '
        Me.TestCaseRenameToolStripMenuItem.Name = "TestCaseRenameToolStripMenuItem"
        Me.TestCaseRenameToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.TestCaseRenameToolStripMenuItem.Text = "Rename"
        '
        'TestCaseDeleteToolStripMenuItem
        '
        Me.TestCaseDeleteToolStripMenuItem.Name = "TestCaseDeleteToolStripMenuItem"
        Me.TestCaseDeleteToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.TestCaseDeleteToolStripMenuItem.Text = "Delete"
        '
        'TestCaseDuplicateToolStripMenuItem
        '
        Me.TestCaseDuplicateToolStripMenuItem.Name = "TestCaseDuplicateToolStripMenuItem"
        Me.TestCaseDuplicateToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.TestCaseDuplicateToolStripMenuItem.Text = "Duplicate"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(157, 6)
        '
        'TestCaseSetToDefaultsToolStripMenuItem
        '
        Me.TestCaseSetToDefaultsToolStripMenuItem.Name = "TestCaseSetToDefaultsToolStripMenuItem"
        Me.TestCaseSetToDefaultsToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.TestCaseSetToDefaultsToolStripMenuItem.Text = "Use Default Values"
        '
        'TestCaseCopyFromManualTestToolStripMenuItem
        '
        Me.TestCaseCopyFromManualTestToolStripMenuItem.Name = "TestCaseCopyFromManualTestToolStripMenuItem"
        Me.TestCaseCopyFromManualTestToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.TestCaseCopyFromManualTestToolStripMenuItem.Text = "Copy from Manual Test"
        '
        'TestCaseCopyToManualTestToolStripMenuItem
        '
        Me.TestCaseCopyToManualTestToolStripMenuItem.Name = "TestCaseCopyToManualTestToolStripMenuItem"
        Me.TestCaseCopyToManualTestToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.TestCaseCopyToManualTestToolStripMenuItem.Text = "Copy to Manual Test"
        '
        'RunButtonToolTip
        '
        Me.RunButtonToolTip.UseAnimation = False
        Me.RunButtonToolTip.UseFading = False
        '
        'StopButton
        '
        Me.StopButton.Enabled = False
        Me.StopButton.Image = CType(resources.GetObject("StopButton.Image"), System.Drawing.Image)
        Me.StopButton.Location = New System.Drawing.Point(200, 582)
        Me.StopButton.Name = "StopButton"
        Me.StopButton.Size = New System.Drawing.Size(81, 28)
        Me.StopButton.TabIndex = 3
        Me.StopButton.UseVisualStyleBackColor = True
        '
        'RunOnceButton
        '
        Me.RunOnceButton.Enabled = False
        Me.RunOnceButton.Image = CType(resources.GetObject("RunOnceButton.Image"), System.Drawing.Image)
        Me.RunOnceButton.Location = New System.Drawing.Point(10, 582)
        Me.RunOnceButton.Name = "RunOnceButton"
        Me.RunOnceButton.Size = New System.Drawing.Size(81, 28)
        Me.RunOnceButton.TabIndex = 1
        Me.RunOnceButton.UseVisualStyleBackColor = True
        '
        'RunContinuousButton
        '
        Me.RunContinuousButton.Enabled = False
        Me.RunContinuousButton.Image = CType(resources.GetObject("RunContinuousButton.Image"), System.Drawing.Image)
        Me.RunContinuousButton.Location = New System.Drawing.Point(106, 582)
        Me.RunContinuousButton.Name = "RunContinuousButton"
        Me.RunContinuousButton.Size = New System.Drawing.Size(81, 28)
        Me.RunContinuousButton.TabIndex = 2
        Me.RunContinuousButton.UseVisualStyleBackColor = True
        '
        'PassThroughCalButton
        '
        Me.PassThroughCalButton.Enabled = False
        Me.PassThroughCalButton.Location = New System.Drawing.Point(10, 582)
        Me.PassThroughCalButton.Name = "PassThroughCalButton"
        Me.PassThroughCalButton.Size = New System.Drawing.Size(81, 27)
        Me.PassThroughCalButton.TabIndex = 4
        Me.PassThroughCalButton.Text = "Calibrate"
        Me.PassThroughCalButton.UseVisualStyleBackColor = True
        Me.PassThroughCalButton.Visible = False
        '
        'MeasurementControlForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(292, 612)
        Me.Controls.Add(Me.PassThroughCalButton)
        Me.Controls.Add(Me.StopButton)
        Me.Controls.Add(Me.RunOnceButton)
        Me.Controls.Add(Me.MeasurementModeTabControl)
        Me.Controls.Add(Me.RunContinuousButton)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MeasurementControlForm"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Measurement Control"
        Me.TestPlanTreeViewTestCaseChildNodeContextMenuStrip.ResumeLayout(False)
        Me.TestPlanTreeViewTestPlanNodeContextMenuStrip.ResumeLayout(False)
        Me.BluetoothConnectionGroupBox.ResumeLayout(False)
        Me.BluetoothConnectionGroupBox.PerformLayout()
        Me.MeasurementModeTabControl.ResumeLayout(False)
        Me.ContinuousMeasurementModeTabPage.ResumeLayout(False)
        Me.SystemModeGroupBox.ResumeLayout(False)
        Me.ConfigurationDiagramGroupBox.ResumeLayout(False)
        Me.MeasurementsGroupBox.ResumeLayout(False)
        Me.MeasurementsGroupBox.PerformLayout()
        Me.Mt8855aGroupBox.ResumeLayout(False)
        Me.ScriptMeasurementModeTabPage.ResumeLayout(False)
        Me.TestPlanTreeViewTestCaseNodeContextMenuStrip.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TestPlanTreeView As System.Windows.Forms.TreeView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents BluetoothConnectionButton As System.Windows.Forms.Button
    Friend WithEvents BluetoothProfileConfigurationButton As System.Windows.Forms.Button
    Friend WithEvents BluetoothConfigurationButton As System.Windows.Forms.Button
    Friend WithEvents ConfigureMeasurementsButton As System.Windows.Forms.Button
    Friend WithEvents ConfigureTestSetButton As System.Windows.Forms.Button
    Friend WithEvents TestPlanTreeViewTestCaseChildNodeContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents TestCaseConfigureToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RunContinuousButton As System.Windows.Forms.Button
    Friend WithEvents RunOnceButton As System.Windows.Forms.Button
    Friend WithEvents StopButton As System.Windows.Forms.Button
    Friend WithEvents BluetoothConnectionGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents DisplayConfigurationDiagramButton As System.Windows.Forms.Button
    Friend WithEvents MeasurementModeTabControl As System.Windows.Forms.TabControl
    Friend WithEvents ContinuousMeasurementModeTabPage As System.Windows.Forms.TabPage
    Friend WithEvents ScriptMeasurementModeTabPage As System.Windows.Forms.TabPage
    Friend WithEvents DutAddressIdentifierLabel As System.Windows.Forms.Label
    Friend WithEvents DutFriendlyNameIdentifierLabel As System.Windows.Forms.Label
    Friend WithEvents TestPlanTreeViewTestPlanNodeContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents TestPlanRenameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TestPlanTreeViewTestCaseNodeContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents TestCaseRenameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TestCaseDeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RunButtonToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents BluetoothProfileSummaryLabel As System.Windows.Forms.Label
    Friend WithEvents DutAddressTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DutFriendlyNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Mt8855aGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents ConfigurationDiagramGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents MeasurementsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents ReferenceFrequencyLabel As System.Windows.Forms.Label
    Friend WithEvents TestPlanAddTestCaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TestCaseSetToDefaultsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TestCaseCopyFromManualTestToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TestCaseDuplicateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TestCaseCopyToManualTestToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoopCounterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowReportButton As System.Windows.Forms.Button
    Friend WithEvents SystemModeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SystemModeGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents AutoTestNotSupportedLabel As System.Windows.Forms.Label
    Friend WithEvents PassThroughCalButton As System.Windows.Forms.Button
    Friend WithEvents OutputLevelLabel As System.Windows.Forms.Label
    Friend WithEvents OutputLevelValueLabel As System.Windows.Forms.Label
    Friend WithEvents ReferenceFrequencyValueLabel As System.Windows.Forms.Label

End Class
