Partial Class MainForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.MenuStrip = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FileNewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.FileOpenManualTestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FileOpenAutoTestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator
        Me.DatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.FileSaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FileSaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AllResultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NumericResultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FFTMeasurementToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FrequencyResponseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.THDNVsFrequencyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.THDNVsLevelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LookForTestSetsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PresetInstrumentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OptionControlToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EnableOptionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.DisableOptionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DisableAllOptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.PesqCalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.MT8855ALcdSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MT8855AFirmwareUpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DisplayDatabaseQueryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LogControlToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.WindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TileWindowsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.MeasurementControlWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FrequencyResponseMeasurementResultWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FftMeasurementResultWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ThdPlusNvsLevelMeasurementResultWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ThdPlusNvsFrequencyMeasurementResultWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NumericalMeasurementResultsWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AudioLevelsWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MT8855AManualMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip = New System.Windows.Forms.ToolStrip
        Me.OpenFileToolStripSplitButton = New System.Windows.Forms.ToolStripSplitButton
        Me.OpenManualTestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenAutoTestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FileSaveToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.CalibrateToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.RunOnceToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.RunContinuousToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.StopToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.PesqCalibrationToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator
        Me.AudioLevelsToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.AtCommandsToolStripLabel = New System.Windows.Forms.ToolStripLabel
        Me.AtCommandToolStripComboBox = New System.Windows.Forms.ToolStripComboBox
        Me.AtCommandSendToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.StatusStrip = New System.Windows.Forms.StatusStrip
        Me.GeneralStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.AudioPathStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.TestSetRoleStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.ActiveTestSetToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ActiveTestSetIdStatusDropDownList = New System.Windows.Forms.ToolStripDropDownButton
        Me.PhantomPowerStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.DatabaseStatusTimer = New System.Windows.Forms.Timer(Me.components)
        Me.PassThroughModePanel = New System.Windows.Forms.Panel
        Me.PassThroughModeInfoLabel = New System.Windows.Forms.Label
        Me.MenuStrip.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.PassThroughModePanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.WindowToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(1026, 24)
        Me.MenuStrip.TabIndex = 1
        Me.MenuStrip.Text = "MenuStrip"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileNewToolStripMenuItem, Me.ToolStripSeparator4, Me.FileOpenManualTestToolStripMenuItem, Me.FileOpenAutoTestToolStripMenuItem, Me.ToolStripSeparator12, Me.DatabaseToolStripMenuItem, Me.ToolStripSeparator5, Me.FileSaveToolStripMenuItem, Me.FileSaveAsToolStripMenuItem, Me.ToolStripSeparator6, Me.ExportToolStripMenuItem, Me.ToolStripSeparator7, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'FileNewToolStripMenuItem
        '
        Me.FileNewToolStripMenuItem.Name = "FileNewToolStripMenuItem"
        Me.FileNewToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.FileNewToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.FileNewToolStripMenuItem.Text = "New Test Plan"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(210, 6)
        '
        'FileOpenManualTestToolStripMenuItem
        '
        Me.FileOpenManualTestToolStripMenuItem.Image = CType(resources.GetObject("FileOpenManualTestToolStripMenuItem.Image"), System.Drawing.Image)
        Me.FileOpenManualTestToolStripMenuItem.Name = "FileOpenManualTestToolStripMenuItem"
        Me.FileOpenManualTestToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.FileOpenManualTestToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.FileOpenManualTestToolStripMenuItem.Text = "Open Manual Test..."
        '
        'FileOpenAutoTestToolStripMenuItem
        '
        Me.FileOpenAutoTestToolStripMenuItem.Image = My.Resources.Resources.open
        Me.FileOpenAutoTestToolStripMenuItem.Name = "FileOpenAutoTestToolStripMenuItem"
        Me.FileOpenAutoTestToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.FileOpenAutoTestToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.FileOpenAutoTestToolStripMenuItem.Text = "Open Auto Test..."
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(210, 6)
        '
        'DatabaseToolStripMenuItem
        '
        Me.DatabaseToolStripMenuItem.Name = "DatabaseToolStripMenuItem"
        Me.DatabaseToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.DatabaseToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.DatabaseToolStripMenuItem.Text = "Database..."
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(210, 6)
        '
        'FileSaveToolStripMenuItem
        '
        Me.FileSaveToolStripMenuItem.Image = CType(resources.GetObject("FileSaveToolStripMenuItem.Image"), System.Drawing.Image)
        Me.FileSaveToolStripMenuItem.Name = "FileSaveToolStripMenuItem"
        Me.FileSaveToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.FileSaveToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.FileSaveToolStripMenuItem.Text = "Save"
        '
        'FileSaveAsToolStripMenuItem
        '
        Me.FileSaveAsToolStripMenuItem.Name = "FileSaveAsToolStripMenuItem"
        Me.FileSaveAsToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.FileSaveAsToolStripMenuItem.Text = "Save As..."
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(210, 6)
        '
        'ExportToolStripMenuItem
        '
        Me.ExportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AllResultsToolStripMenuItem, Me.NumericResultsToolStripMenuItem, Me.FFTMeasurementToolStripMenuItem, Me.FrequencyResponseToolStripMenuItem, Me.THDNVsFrequencyToolStripMenuItem, Me.THDNVsLevelToolStripMenuItem})
        Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
        Me.ExportToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.ExportToolStripMenuItem.Text = "Export to XML"
        '
        'AllResultsToolStripMenuItem
        '
        Me.AllResultsToolStripMenuItem.Name = "AllResultsToolStripMenuItem"
        Me.AllResultsToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.AllResultsToolStripMenuItem.Text = "All Results..."
        '
        'NumericResultsToolStripMenuItem
        '
        Me.NumericResultsToolStripMenuItem.Name = "NumericResultsToolStripMenuItem"
        Me.NumericResultsToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.NumericResultsToolStripMenuItem.Text = "Numeric Results..."
        '
        'FFTMeasurementToolStripMenuItem
        '
        Me.FFTMeasurementToolStripMenuItem.Name = "FFTMeasurementToolStripMenuItem"
        Me.FFTMeasurementToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.FFTMeasurementToolStripMenuItem.Text = "FFT..."
        '
        'FrequencyResponseToolStripMenuItem
        '
        Me.FrequencyResponseToolStripMenuItem.Name = "FrequencyResponseToolStripMenuItem"
        Me.FrequencyResponseToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.FrequencyResponseToolStripMenuItem.Text = "Frequency Response..."
        '
        'THDNVsFrequencyToolStripMenuItem
        '
        Me.THDNVsFrequencyToolStripMenuItem.Name = "THDNVsFrequencyToolStripMenuItem"
        Me.THDNVsFrequencyToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.THDNVsFrequencyToolStripMenuItem.Text = "THD+N vs Frequency..."
        '
        'THDNVsLevelToolStripMenuItem
        '
        Me.THDNVsLevelToolStripMenuItem.Name = "THDNVsLevelToolStripMenuItem"
        Me.THDNVsLevelToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.THDNVsLevelToolStripMenuItem.Text = "THD+N vs Level..."
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(210, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.ShortcutKeyDisplayString = ""
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LookForTestSetsToolStripMenuItem, Me.PresetInstrumentToolStripMenuItem, Me.OptionControlToolStripMenuItem, Me.ToolStripSeparator1, Me.PesqCalToolStripMenuItem, Me.ToolStripSeparator9, Me.MT8855ALcdSettingsToolStripMenuItem, Me.MT8855AFirmwareUpdateToolStripMenuItem, Me.DisplayDatabaseQueryToolStripMenuItem, Me.LogControlToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.ToolsToolStripMenuItem.Text = "Tools"
        '
        'LookForTestSetsToolStripMenuItem
        '
        Me.LookForTestSetsToolStripMenuItem.Name = "LookForTestSetsToolStripMenuItem"
        Me.LookForTestSetsToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.LookForTestSetsToolStripMenuItem.Text = "Find MT8855As"
        '
        'PresetInstrumentToolStripMenuItem
        '
        Me.PresetInstrumentToolStripMenuItem.Name = "PresetInstrumentToolStripMenuItem"
        Me.PresetInstrumentToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.PresetInstrumentToolStripMenuItem.Text = "Preset Instrument"
        '
        'OptionControlToolStripMenuItem
        '
        Me.OptionControlToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EnableOptionToolStripMenuItem, Me.ToolStripSeparator8, Me.DisableOptionToolStripMenuItem, Me.DisableAllOptionsToolStripMenuItem})
        Me.OptionControlToolStripMenuItem.Name = "OptionControlToolStripMenuItem"
        Me.OptionControlToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.OptionControlToolStripMenuItem.Text = "Options"
        '
        'EnableOptionToolStripMenuItem
        '
        Me.EnableOptionToolStripMenuItem.Name = "EnableOptionToolStripMenuItem"
        Me.EnableOptionToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.EnableOptionToolStripMenuItem.Text = "Enable Option..."
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(159, 6)
        '
        'DisableOptionToolStripMenuItem
        '
        Me.DisableOptionToolStripMenuItem.Name = "DisableOptionToolStripMenuItem"
        Me.DisableOptionToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.DisableOptionToolStripMenuItem.Text = "Disable Option..."
        '
        'DisableAllOptionsToolStripMenuItem
        '
        Me.DisableAllOptionsToolStripMenuItem.Name = "DisableAllOptionsToolStripMenuItem"
        Me.DisableAllOptionsToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.DisableAllOptionsToolStripMenuItem.Text = "Disable All Options"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(192, 6)
        '
        'PesqCalToolStripMenuItem
        '
        Me.PesqCalToolStripMenuItem.Name = "PesqCalToolStripMenuItem"
        Me.PesqCalToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.PesqCalToolStripMenuItem.Text = "PESQ Calibration"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(192, 6)
        '
        'MT8855ALcdSettingsToolStripMenuItem
        '
        Me.MT8855ALcdSettingsToolStripMenuItem.Name = "MT8855ALcdSettingsToolStripMenuItem"
        Me.MT8855ALcdSettingsToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.MT8855ALcdSettingsToolStripMenuItem.Text = "MT8855A LCD Settings..."
        '
        'MT8855AFirmwareUpdateToolStripMenuItem
        '
        Me.MT8855AFirmwareUpdateToolStripMenuItem.Name = "MT8855AFirmwareUpdateToolStripMenuItem"
        Me.MT8855AFirmwareUpdateToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.MT8855AFirmwareUpdateToolStripMenuItem.Text = "Firmware Update..."
        '
        'DisplayDatabaseQueryToolStripMenuItem
        '
        Me.DisplayDatabaseQueryToolStripMenuItem.Name = "DisplayDatabaseQueryToolStripMenuItem"
        Me.DisplayDatabaseQueryToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.DisplayDatabaseQueryToolStripMenuItem.Text = "Report Database..."
        '
        'LogControlToolStripMenuItem
        '
        Me.LogControlToolStripMenuItem.Name = "LogControlToolStripMenuItem"
        Me.LogControlToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.LogControlToolStripMenuItem.Text = "Log Control..."
        '
        'WindowToolStripMenuItem
        '
        Me.WindowToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TileWindowsToolStripMenuItem, Me.ToolStripSeparator2, Me.MeasurementControlWindowToolStripMenuItem, Me.FrequencyResponseMeasurementResultWindowToolStripMenuItem, Me.FftMeasurementResultWindowToolStripMenuItem, Me.ThdPlusNvsLevelMeasurementResultWindowToolStripMenuItem, Me.ThdPlusNvsFrequencyMeasurementResultWindowToolStripMenuItem, Me.NumericalMeasurementResultsWindowToolStripMenuItem, Me.AudioLevelsWindowToolStripMenuItem})
        Me.WindowToolStripMenuItem.Name = "WindowToolStripMenuItem"
        Me.WindowToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.W), System.Windows.Forms.Keys)
        Me.WindowToolStripMenuItem.Size = New System.Drawing.Size(57, 20)
        Me.WindowToolStripMenuItem.Text = "Window"
        '
        'TileWindowsToolStripMenuItem
        '
        Me.TileWindowsToolStripMenuItem.Name = "TileWindowsToolStripMenuItem"
        Me.TileWindowsToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.TileWindowsToolStripMenuItem.Text = "Tile"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(174, 6)
        '
        'MeasurementControlWindowToolStripMenuItem
        '
        Me.MeasurementControlWindowToolStripMenuItem.Checked = True
        Me.MeasurementControlWindowToolStripMenuItem.CheckOnClick = True
        Me.MeasurementControlWindowToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MeasurementControlWindowToolStripMenuItem.Name = "MeasurementControlWindowToolStripMenuItem"
        Me.MeasurementControlWindowToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.MeasurementControlWindowToolStripMenuItem.Text = "Measurement Control"
        '
        'FrequencyResponseMeasurementResultWindowToolStripMenuItem
        '
        Me.FrequencyResponseMeasurementResultWindowToolStripMenuItem.Checked = True
        Me.FrequencyResponseMeasurementResultWindowToolStripMenuItem.CheckOnClick = True
        Me.FrequencyResponseMeasurementResultWindowToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.FrequencyResponseMeasurementResultWindowToolStripMenuItem.Name = "FrequencyResponseMeasurementResultWindowToolStripMenuItem"
        Me.FrequencyResponseMeasurementResultWindowToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.FrequencyResponseMeasurementResultWindowToolStripMenuItem.Text = mFrequencyResponseMeasurementResultFormTitle
        '
        'FftMeasurementResultWindowToolStripMenuItem
        '
        Me.FftMeasurementResultWindowToolStripMenuItem.Checked = True
        Me.FftMeasurementResultWindowToolStripMenuItem.CheckOnClick = True
        Me.FftMeasurementResultWindowToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.FftMeasurementResultWindowToolStripMenuItem.Name = "FftMeasurementResultWindowToolStripMenuItem"
        Me.FftMeasurementResultWindowToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.FftMeasurementResultWindowToolStripMenuItem.Text = mFFTMeasurementResultFormTitle
        '
        'ThdPlusNvsLevelMeasurementResultWindowToolStripMenuItem
        '
        Me.ThdPlusNvsLevelMeasurementResultWindowToolStripMenuItem.Checked = True
        Me.ThdPlusNvsLevelMeasurementResultWindowToolStripMenuItem.CheckOnClick = True
        Me.ThdPlusNvsLevelMeasurementResultWindowToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ThdPlusNvsLevelMeasurementResultWindowToolStripMenuItem.Name = "ThdPlusNvsLevelMeasurementResultWindowToolStripMenuItem"
        Me.ThdPlusNvsLevelMeasurementResultWindowToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.ThdPlusNvsLevelMeasurementResultWindowToolStripMenuItem.Text = mThdPlusNvsLevelMeasurementResultFormTitle
        '
        'ThdPlusNvsFrequencyMeasurementResultWindowToolStripMenuItem
        '
        Me.ThdPlusNvsFrequencyMeasurementResultWindowToolStripMenuItem.Checked = True
        Me.ThdPlusNvsFrequencyMeasurementResultWindowToolStripMenuItem.CheckOnClick = True
        Me.ThdPlusNvsFrequencyMeasurementResultWindowToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ThdPlusNvsFrequencyMeasurementResultWindowToolStripMenuItem.Name = "ThdPlusNvsFrequencyMeasurementResultWindowToolStripMenuItem"
        Me.ThdPlusNvsFrequencyMeasurementResultWindowToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.ThdPlusNvsFrequencyMeasurementResultWindowToolStripMenuItem.Text = mThdPlusNvsFrequencyMeasurementResultFormTitle
        '
        'NumericalMeasurementResultsWindowToolStripMenuItem
        '
        Me.NumericalMeasurementResultsWindowToolStripMenuItem.Checked = True
        Me.NumericalMeasurementResultsWindowToolStripMenuItem.CheckOnClick = True
        Me.NumericalMeasurementResultsWindowToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.NumericalMeasurementResultsWindowToolStripMenuItem.Name = "NumericalMeasurementResultsWindowToolStripMenuItem"
        Me.NumericalMeasurementResultsWindowToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.NumericalMeasurementResultsWindowToolStripMenuItem.Text = mNumericMeasurementResultsFormTitle
        '
        'AudioLevelsWindowToolStripMenuItem
        '
        Me.AudioLevelsWindowToolStripMenuItem.CheckOnClick = True
        Me.AudioLevelsWindowToolStripMenuItem.Name = "AudioLevelsWindowToolStripMenuItem"
        Me.AudioLevelsWindowToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.AudioLevelsWindowToolStripMenuItem.Text = "Audio Levels"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MT8855AManualMenuItem, Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'MT8855AManualMenuItem
        '
        Me.MT8855AManualMenuItem.Name = "MT8855AManualMenuItem"
        Me.MT8855AManualMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.MT8855AManualMenuItem.Text = "MT8855A Manual..."
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.AboutToolStripMenuItem.Text = "About BlueAudio..."
        '
        'ToolStrip
        '
        Me.ToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenFileToolStripSplitButton, Me.FileSaveToolStripButton, Me.ToolStripSeparator3, Me.CalibrateToolStripButton, Me.RunOnceToolStripButton, Me.RunContinuousToolStripButton, Me.StopToolStripButton, Me.ToolStripSeparator10, Me.PesqCalibrationToolStripButton, Me.ToolStripSeparator13, Me.AudioLevelsToolStripButton, Me.ToolStripSeparator11, Me.AtCommandsToolStripLabel, Me.AtCommandToolStripComboBox, Me.AtCommandSendToolStripButton})
        Me.ToolStrip.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolStrip.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Size = New System.Drawing.Size(1026, 25)
        Me.ToolStrip.TabIndex = 3
        Me.ToolStrip.Text = "ToolStrip"
        '
        'OpenFileToolStripSplitButton
        '
        Me.OpenFileToolStripSplitButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpenFileToolStripSplitButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenManualTestToolStripMenuItem, Me.OpenAutoTestToolStripMenuItem})
        Me.OpenFileToolStripSplitButton.Image = My.Resources.Resources.open
        Me.OpenFileToolStripSplitButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenFileToolStripSplitButton.Name = "OpenFileToolStripSplitButton"
        Me.OpenFileToolStripSplitButton.Size = New System.Drawing.Size(32, 22)
        Me.OpenFileToolStripSplitButton.ToolTipText = "Open"
        '
        'OpenManualTestToolStripMenuItem
        '
        Me.OpenManualTestToolStripMenuItem.Name = "OpenManualTestToolStripMenuItem"
        Me.OpenManualTestToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.OpenManualTestToolStripMenuItem.Text = "Open Manual Test..."
        '
        'OpenAutoTestToolStripMenuItem
        '
        Me.OpenAutoTestToolStripMenuItem.Name = "OpenAutoTestToolStripMenuItem"
        Me.OpenAutoTestToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.OpenAutoTestToolStripMenuItem.Text = "Open Auto Test..."
        '
        'FileSaveToolStripButton
        '
        Me.FileSaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.FileSaveToolStripButton.Image = CType(resources.GetObject("FileSaveToolStripButton.Image"), System.Drawing.Image)
        Me.FileSaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FileSaveToolStripButton.Name = "FileSaveToolStripButton"
        Me.FileSaveToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.FileSaveToolStripButton.Text = "ToolStripButton2"
        Me.FileSaveToolStripButton.ToolTipText = "Save"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'CalibrateToolStripButton
        '
        Me.CalibrateToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.CalibrateToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CalibrateToolStripButton.Name = "CalibrateToolStripButton"
        Me.CalibrateToolStripButton.Size = New System.Drawing.Size(26, 22)
        Me.CalibrateToolStripButton.Text = "Cal"
        Me.CalibrateToolStripButton.ToolTipText = "Calibrate Output Level"
        Me.CalibrateToolStripButton.Visible = False
        '
        'RunOnceToolStripButton
        '
        Me.RunOnceToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.RunOnceToolStripButton.Enabled = False
        Me.RunOnceToolStripButton.Image = CType(resources.GetObject("RunOnceToolStripButton.Image"), System.Drawing.Image)
        Me.RunOnceToolStripButton.ImageTransparentColor = System.Drawing.SystemColors.Control
        Me.RunOnceToolStripButton.Name = "RunOnceToolStripButton"
        Me.RunOnceToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.RunOnceToolStripButton.Text = "ToolStripButton4"
        Me.RunOnceToolStripButton.ToolTipText = "Run Once"
        '
        'RunContinuousToolStripButton
        '
        Me.RunContinuousToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.RunContinuousToolStripButton.Enabled = False
        Me.RunContinuousToolStripButton.Image = CType(resources.GetObject("RunContinuousToolStripButton.Image"), System.Drawing.Image)
        Me.RunContinuousToolStripButton.ImageTransparentColor = System.Drawing.SystemColors.Control
        Me.RunContinuousToolStripButton.Name = "RunContinuousToolStripButton"
        Me.RunContinuousToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.RunContinuousToolStripButton.Text = "ToolStripButton3"
        Me.RunContinuousToolStripButton.ToolTipText = "Run Continuous"
        '
        'StopToolStripButton
        '
        Me.StopToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.StopToolStripButton.Enabled = False
        Me.StopToolStripButton.Image = CType(resources.GetObject("StopToolStripButton.Image"), System.Drawing.Image)
        Me.StopToolStripButton.ImageTransparentColor = System.Drawing.SystemColors.Control
        Me.StopToolStripButton.Name = "StopToolStripButton"
        Me.StopToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.StopToolStripButton.Text = "ToolStripButton5"
        Me.StopToolStripButton.ToolTipText = "Stop"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 25)
        '
        'PesqCalibrationToolStripButton
        '
        Me.PesqCalibrationToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.PesqCalibrationToolStripButton.Image = CType(resources.GetObject("PesqCalibrationToolStripButton.Image"), System.Drawing.Image)
        Me.PesqCalibrationToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PesqCalibrationToolStripButton.Name = "PesqCalibrationToolStripButton"
        Me.PesqCalibrationToolStripButton.Size = New System.Drawing.Size(55, 22)
        Me.PesqCalibrationToolStripButton.Text = "PESQ Cal"
        Me.PesqCalibrationToolStripButton.ToolTipText = "PESQ Calibration"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(6, 25)
        '
        'AudioLevelsToolStripButton
        '
        Me.AudioLevelsToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.AudioLevelsToolStripButton.Image = CType(resources.GetObject("AudioLevelsToolStripButton.Image"), System.Drawing.Image)
        Me.AudioLevelsToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AudioLevelsToolStripButton.Name = "AudioLevelsToolStripButton"
        Me.AudioLevelsToolStripButton.Size = New System.Drawing.Size(71, 22)
        Me.AudioLevelsToolStripButton.Text = "Audio Levels"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 25)
        '
        'AtCommandsToolStripLabel
        '
        Me.AtCommandsToolStripLabel.Name = "AtCommandsToolStripLabel"
        Me.AtCommandsToolStripLabel.Size = New System.Drawing.Size(74, 22)
        Me.AtCommandsToolStripLabel.Text = "AT Command:"
        Me.AtCommandsToolStripLabel.Visible = False
        '
        'AtCommandToolStripComboBox
        '
        Me.AtCommandToolStripComboBox.Font = New System.Drawing.Font("Lucida Console", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AtCommandToolStripComboBox.Name = "AtCommandToolStripComboBox"
        Me.AtCommandToolStripComboBox.Size = New System.Drawing.Size(171, 25)
        Me.AtCommandToolStripComboBox.Visible = False
        '
        'AtCommandSendToolStripButton
        '
        Me.AtCommandSendToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.AtCommandSendToolStripButton.Image = CType(resources.GetObject("AtCommandSendToolStripButton.Image"), System.Drawing.Image)
        Me.AtCommandSendToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AtCommandSendToolStripButton.Name = "AtCommandSendToolStripButton"
        Me.AtCommandSendToolStripButton.Size = New System.Drawing.Size(35, 22)
        Me.AtCommandSendToolStripButton.Text = "Send"
        Me.AtCommandSendToolStripButton.Visible = False
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GeneralStatusLabel, Me.AudioPathStatusLabel, Me.TestSetRoleStatusLabel, Me.ActiveTestSetToolStripStatusLabel1, Me.ActiveTestSetIdStatusDropDownList, Me.PhantomPowerStatusLabel})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 726)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(1026, 25)
        Me.StatusStrip.SizingGrip = False
        Me.StatusStrip.TabIndex = 5
        Me.StatusStrip.Text = "StatusStrip1"
        '
        'GeneralStatusLabel
        '
        Me.GeneralStatusLabel.AutoSize = False
        Me.GeneralStatusLabel.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.GeneralStatusLabel.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.GeneralStatusLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GeneralStatusLabel.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.GeneralStatusLabel.Name = "GeneralStatusLabel"
        Me.GeneralStatusLabel.Size = New System.Drawing.Size(208, 20)
        Me.GeneralStatusLabel.Spring = True
        Me.GeneralStatusLabel.Text = "Status:"
        Me.GeneralStatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AudioPathStatusLabel
        '
        Me.AudioPathStatusLabel.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.AudioPathStatusLabel.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.AudioPathStatusLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AudioPathStatusLabel.Name = "AudioPathStatusLabel"
        Me.AudioPathStatusLabel.Size = New System.Drawing.Size(208, 20)
        Me.AudioPathStatusLabel.Spring = True
        Me.AudioPathStatusLabel.Text = "Audio Path:"
        Me.AudioPathStatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TestSetRoleStatusLabel
        '
        Me.TestSetRoleStatusLabel.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.TestSetRoleStatusLabel.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.TestSetRoleStatusLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TestSetRoleStatusLabel.Name = "TestSetRoleStatusLabel"
        Me.TestSetRoleStatusLabel.Size = New System.Drawing.Size(208, 20)
        Me.TestSetRoleStatusLabel.Spring = True
        Me.TestSetRoleStatusLabel.Text = "Test Set Role:"
        Me.TestSetRoleStatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ActiveTestSetToolStripStatusLabel1
        '
        Me.ActiveTestSetToolStripStatusLabel1.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.ActiveTestSetToolStripStatusLabel1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.ActiveTestSetToolStripStatusLabel1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ActiveTestSetToolStripStatusLabel1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ActiveTestSetToolStripStatusLabel1.Name = "ActiveTestSetToolStripStatusLabel1"
        Me.ActiveTestSetToolStripStatusLabel1.Size = New System.Drawing.Size(100, 20)
        Me.ActiveTestSetToolStripStatusLabel1.Text = "Active Test Set:"
        '
        'ActiveTestSetIdStatusDropDownList
        '
        Me.ActiveTestSetIdStatusDropDownList.AutoSize = False
        Me.ActiveTestSetIdStatusDropDownList.BackColor = System.Drawing.SystemColors.Control
        Me.ActiveTestSetIdStatusDropDownList.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ActiveTestSetIdStatusDropDownList.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ActiveTestSetIdStatusDropDownList.Image = CType(resources.GetObject("ActiveTestSetIdStatusDropDownList.Image"), System.Drawing.Image)
        Me.ActiveTestSetIdStatusDropDownList.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ActiveTestSetIdStatusDropDownList.Name = "ActiveTestSetIdStatusDropDownList"
        Me.ActiveTestSetIdStatusDropDownList.Size = New System.Drawing.Size(150, 23)
        Me.ActiveTestSetIdStatusDropDownList.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PhantomPowerStatusLabel
        '
        Me.PhantomPowerStatusLabel.AutoSize = False
        Me.PhantomPowerStatusLabel.BackColor = System.Drawing.Color.LightCoral
        Me.PhantomPowerStatusLabel.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.PhantomPowerStatusLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PhantomPowerStatusLabel.ForeColor = System.Drawing.Color.Black
        Me.PhantomPowerStatusLabel.Name = "PhantomPowerStatusLabel"
        Me.PhantomPowerStatusLabel.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.PhantomPowerStatusLabel.Size = New System.Drawing.Size(135, 20)
        Me.PhantomPowerStatusLabel.Text = mPhantomPowerStatusOffText
        '
        'DatabaseStatusTimer
        '
        Me.DatabaseStatusTimer.Enabled = True
        Me.DatabaseStatusTimer.Interval = 3000
        '
        'PassThroughModePanel
        '
        Me.PassThroughModePanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PassThroughModePanel.Controls.Add(Me.PassThroughModeInfoLabel)
        Me.PassThroughModePanel.Location = New System.Drawing.Point(352, 151)
        Me.PassThroughModePanel.Name = "PassThroughModePanel"
        Me.PassThroughModePanel.Size = New System.Drawing.Size(586, 326)
        Me.PassThroughModePanel.TabIndex = 7
        Me.PassThroughModePanel.Visible = False
        '
        'PassThroughModeInfoLabel
        '
        Me.PassThroughModeInfoLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PassThroughModeInfoLabel.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PassThroughModeInfoLabel.Location = New System.Drawing.Point(0, 0)
        Me.PassThroughModeInfoLabel.Name = "PassThroughModeInfoLabel"
        Me.PassThroughModeInfoLabel.Size = New System.Drawing.Size(582, 322)
        Me.PassThroughModeInfoLabel.TabIndex = 0
        Me.PassThroughModeInfoLabel.Text = "Pass Through mode enabled." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Use an external audio g" & _
            "enerator" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "and analyzer for measurements."
        Me.PassThroughModeInfoLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MainForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1026, 751)
        Me.Controls.Add(Me.PassThroughModePanel)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.MenuStrip)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Rendalor BlueAudio"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.PassThroughModePanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
