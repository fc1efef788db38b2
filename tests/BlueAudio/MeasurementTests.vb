' Drives the program's measurement features the way a user would, but through reflection into the
' main window and its child windows rather than through real input. Each test calls Start to get a
' preset program. It then edits the configuration object that the Measurement Control window holds
' and hands it back through Configure, which calls that window's private update handler. A run
' goes through a toolbar button or a raised execution-state request, and results are read back
' from the Numeric Results grids and the graph series. The unit behind every assertion is whatever
' test set the shared container reports as active, so all helpers and tests see the same instance.
Imports System.Drawing
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports Rendalor.SELNOVAN
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio
Imports Rendalor.SELNOVAN.MT8855x.TestSet
Imports Xunit

''' <summary>
''' Manual measurements as the user runs them: configured through the Measurement Control window's path, run and stopped
''' from the main window, results read from the Numeric Results and graph windows.
''' </summary>
Public Class MeasurementTests

  ''' <summary>
  ''' Public and NonPublic are both included because the handlers reached by GetMethod, such as
  ''' MeasurementConfigurationUpdatedEventHandlingMethod and SelectRowClick, are found by name
  ''' whatever their access level.
  ''' </summary>
  Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

  Private Shared ReadOnly Property Unit As MT8855
    Get
      ' The active test set is looked up on every access rather than cached, so each read sees the
      ' unit the current program instance is using.
      Return TestSetContainer.GetSingleInstance().ActiveTestSet
    End Get
  End Property

  ''' <summary>The program on a preset unit: analogue audio, level, THD, THD+N and SINAD on, nothing running.</summary>
  Private Shared Function Start() As Form
    Return BlueAudioTests.StartProgram()
  End Function

  Private Shared Sub Run(ByVal window As Form, ByVal state As MT8855.TestSequenceExecutionState)
    ' Raising the request event directly skips the toolbar's enabled state, so a test can ask for
    ' a start while measurements already run and reach the program's own refusal message.
    BlueAudioTests.Raise(window, "OnTestSequenceExecutionStateChangeRequested", New UserInterfaceBase.TestSequenceExecutionStateChangeRequestedEventArgs(state))
  End Sub

  ''' <summary>Clicks a button of the main window's toolbar, which must be enabled.</summary>
  Private Shared Sub Click(ByVal window As Form, ByVal button As String)
    Dim item As ToolStripItem = CType(Member(window, button), ToolStripItem)
    ' ToolStripItem.PerformClick does nothing on a disabled item, so without this check a disabled
    ' button would be skipped silently and the test would fail later at a less telling place.
    Assert.True(item.Enabled, button & " is disabled")
    item.PerformClick()
  End Sub

  Private Shared Sub RunOnce(ByVal window As Form)
    Click(window, "RunOnceToolStripButton")
    ' Results are read only after the unit reports that measurements have stopped; the assertion
    ' fails if Wait gives up first.
    Assert.True(Wait(Function() Not Unit.MeasurementsRunning(), 10))
  End Sub

  ''' <summary>The measurement configuration the Measurement Control window holds, which its dialog starts from.</summary>
  Private Shared Function Shown(ByVal window As Form) As UserInterfaceBase.MeasurementConfiguration
    ' The object returned is the field the window keeps, and tests change its members before
    ' passing it back through Configure.
    Return CType(Member(Member(window, "mMeasurementControlForm"), "mMeasurementConfiguration"), UserInterfaceBase.MeasurementConfiguration)
  End Function

  ''' <summary>What the measurement dialog does on OK (or, validateOnly, on leaving a row): its event reaches the Measurement Control window.</summary>
  Private Shared Function Configure(ByVal window As Form, ByVal config As UserInterfaceBase.MeasurementConfiguration, Optional ByVal validateOnly As Boolean = False,
                                    Optional ByVal id As MT8855.MeasurementValidationSettingsId = MT8855.MeasurementValidationSettingsId.None, Optional ByVal thdUnitsChanged As Boolean = False) As MeasurementConfigurationUpdatedEventArgs
    Dim e As New MeasurementConfigurationUpdatedEventArgs(config, validateOnly, id, thdUnitsChanged, False)
    Dim control As Object = Member(window, "mMeasurementControlForm")
    ' Invoked with a Nothing sender, as if raised by the dialog; the handler can mark the
    ' arguments, which is why they are returned for callers to read ValidationFailed.
    control.GetType().GetMethod("MeasurementConfigurationUpdatedEventHandlingMethod", Flags).Invoke(control, New Object() {Nothing, e})
    Return e
  End Function

  ''' <summary>The left (or mono) result cell of a Numeric Results grid, e.g. "Thd"; Nothing while it has no row.</summary>
  Private Shared Function Cell(ByVal window As Form, ByVal measurement As String) As DataGridViewCell
    ' The grid's field name is built from the prefix, e.g. "Thd" gives
    ' ThdMeasurementResultDataGridView; column 1 of row 0 holds the left or mono value.
    Dim grid As DataGridView = CType(Member(Member(window, "mNumericMeasurementResultsForm"), measurement & "MeasurementResultDataGridView"), DataGridView)
    Return If(grid.Rows.Count = 0, Nothing, grid.Rows(0).Cells(1))
  End Function

  Private Shared Function Number(ByVal cell As DataGridViewCell) As Double
    ' Takes the first run of digits, minus signs, dots and commas, e.g. " -40.2 dB Fail H" gives
    ' "-40.2", then parses it with the current culture.
    Return Double.Parse(Regex.Match(CStr(cell.Value), "-?[\d.,]+").Value, CultureInfo.CurrentCulture)
  End Function

  Private Shared Function Series(ByVal window As Form, ByVal graphWindow As String) As List(Of Graphs.Series)
    ' Follows graph window, then its mGraph field, then that graph's DataSeries list.
    Return CType(Member(Member(Member(window, graphWindow), "mGraph"), "DataSeries"), List(Of Graphs.Series))
  End Function

  <Fact>
  Public Sub RunOnceShowsTheEnabledMeasurements()
    Dim window As Form = Start()
    Dim config As UserInterfaceBase.MeasurementConfiguration = Shown(window)
    ' FFT is turned on here, while level, THD, THD+N and SINAD are already on from the preset.
    config.fftMeasurementEnabled = True
    Configure(window, config)

    RunOnce(window)

    Assert.Matches("^ *[\d.]+ mV", CStr(Cell(window, "Level").Value))
    Assert.Contains(" % ", CStr(Cell(window, "Thd").Value))
    Assert.Contains(" % ", CStr(Cell(window, "ThdPlusN").Value))
    Assert.Contains(" dB ", CStr(Cell(window, "Sinad").Value))
    ' Stereo phase is not enabled by the preset, so its grid has no row and Cell returns Nothing.
    Assert.Null(Cell(window, "StereoPhase"))
    Assert.NotEmpty(Series(window, "mFFTMeasurementResultForm"))
    Assert.Empty(Series(window, "mFrequencyResponseMeasurementResultForm"))
  End Sub

  <Fact>
  Public Sub RunContinuouslyMeasuresUntilStoppedAndRefusesASecondStart()
    Dim window As Form = Start()
    Dim runOnce As Control = CType(Member(Member(window, "mMeasurementControlForm"), "RunOnceButton"), Control)
    Assert.True(runOnce.Enabled)
    Click(window, "RunContinuousToolStripButton")
    Assert.True(Wait(Function() Cell(window, "Level") IsNot Nothing, 5))
    ' The condition is never true, so this only lets time pass before checking that the run has
    ' not stopped by itself as a single run would.
    Wait(Function() False, 1)
    Assert.True(Unit.MeasurementsRunning())
    ' The Measurement Control window's own Run Once button is disabled for as long as a continuous
    ' run lasts.
    Assert.False(runOnce.Enabled)

    Using boxes As New MessageBoxes(DialogResult.OK)
      Run(window, MT8855.TestSequenceExecutionState.ContinuousRun)
      ' Each recorded entry is the message box title, ": ", then its text.
      Assert.Equal({"Could Not Start Measurements: Measurements are already running"}, boxes.Shown)
    End Using

    Click(window, "StopToolStripButton")
    ' The Run Once button becoming enabled again is the sign that the stop has completed.
    Assert.True(Wait(Function() runOnce.Enabled, 5))
    Assert.False(Unit.MeasurementsRunning())
  End Sub

  <Fact>
  Public Sub AStartWithoutTheBluetoothLinkSaysWhy()
    Dim window As Form = Start()
    ' A system mode update is raised first, and the expected refusal reports that this state has
    ' no Bluetooth connection.
    BlueAudioTests.Raise(window, "OnSystemModeUpdated", New UserInterfaceBase.SystemModeUpdatedEventArgs(True, False, -1))
    Using boxes As New MessageBoxes(DialogResult.OK)
      Run(window, MT8855.TestSequenceExecutionState.Single)
      Assert.Equal({"Could Not Start Measurements: There is no Bluetooth connection to the DUT"}, boxes.Shown)
    End Using
    Assert.False(Unit.MeasurementsRunning())
  End Sub

  <Fact>
  Public Sub ResultsFollowTheOutputLevel()
    Dim window As Form = Start()
    RunOnce(window)
    Dim before As Double = Number(Cell(window, "Level"))

    ' The new line-out level is passed as text in the current culture.
    BlueAudioTests.Raise(window, "OnTestSetOutputLevelUpdated", New AudioLevelUpdatedEventArgs((0.25).ToString(), AudioLevelUpdatedEventArgs.LevelType.TestSetLineOutLevel, False))
    RunOnce(window)

    ' The measured level must halve, e.g. 100 mV before must read between 49 and 51 mV after.
    Assert.InRange(Number(Cell(window, "Level")) / before, 0.49, 0.51)
  End Sub

  <Fact>
  Public Sub LimitCheckingMarksTheFailingResult()
    Dim window As Form = Start()
    Dim config As UserInterfaceBase.MeasurementConfiguration = Shown(window)
    config.thdMeasurementConfiguration.limitCheckingEnabled = True
    ' With THD shown in percent, a 0.01 upper limit is exceeded by the measured result, giving
    ' "Fail H" and red text, while SINAD clears its 40 dB lower limit.
    config.thdMeasurementLimits.upperLimit = (0.01).ToString()
    config.sinadMeasurementConfiguration.limitCheckingEnabled = True
    config.sinadMeasurementLimits.lowerLimit = "40"
    Configure(window, config)

    RunOnce(window)

    Assert.EndsWith("Fail H", CStr(Cell(window, "Thd").Value))
    Assert.Equal(Color.Red, Cell(window, "Thd").Style.ForeColor)
    Assert.EndsWith("Pass", CStr(Cell(window, "Sinad").Value))
  End Sub

  <Fact>
  Public Sub ChangingTheThdUnitsConvertsTheResultAndItsLimit()
    Dim window As Form = Start()
    RunOnce(window)
    Dim percent As Double = Number(Cell(window, "Thd"))

    ' The dialog reports the change of units; the limit still stands in percent (1 %).
    Dim config As UserInterfaceBase.MeasurementConfiguration = Shown(window)
    config.thdMeasurementConfiguration.resultUnits = MT8855.ThdMeasurementResultUnits.dB
    Configure(window, config, thdUnitsChanged:=True)
    RunOnce(window)

    Dim measured As MT8855.MeasurementConfiguration
    Unit.GetMeasurementConfiguration(measured)
    ' The 1 % limit is converted to dB as 20·log10(1/100) = -40, checked to three decimals.
    Assert.Equal(-40.0, CDbl(measured.thdMeasurementLimits.upperLimit), 3)
    Assert.Contains(" dB ", CStr(Cell(window, "Thd").Value))
    ' A percent result p converts to 20·log10(p/100) dB, e.g. 0.1 % gives -60 dB, with 0.1 dB of
    ' tolerance.
    Assert.InRange(Number(Cell(window, "Thd")) - 20 * Math.Log10(percent / 100), -0.1, 0.1)
  End Sub

  <Fact>
  Public Sub AFrequencyListEnteredOutOfOrderIsSweptInRisingOrder()
    Dim window As Form = Start()
    Dim config As UserInterfaceBase.MeasurementConfiguration = Shown(window)
    config.frequencyResponseMeasurementEnabled = True
    config.frequencyResponseMeasurementConfiguration.sweepType = MT8855.FrequencyResponseMeasurementSweepType.List
    ' Three list points of 1, 2 and 3 kHz give the dialog three rows to retype.
    config.frequencyResponseMeasurementConfiguration.frequencyList = Enumerable.Range(1, 3).Select(Function(f) New UserInterfaceBase.FrequencyResponseMeasurementFrequencyPoint With {.frequency = f.ToString(), .frequencyUnits = UserInterfaceBase.MeasurementFrequencyUnits.kHz}).ToArray()
    Configure(window, config)

    ' In the dialog: Frequency Response, its three list rows typed as 5 kHz, 100 Hz and 1 kHz, then OK.
    OnDialog(Of MeasurementConfigurationForm)(Sub(d)
                                                ' Finally closes the dialog even when a step throws,
                                                ' so a failure cannot leave the modal dialog open
                                                ' and blocking the button click below.
                                                Try
                                                  Dim graphical As Object = Member(d, "GraphicTable")
                                                  ' Column 0, row 1 of the dialog's graphical table is
                                                  ' the row the clicks select.
                                                  Dim frequencyResponse As Control = CType(Member(graphical, "TableLayoutPanel"), TableLayoutPanel).GetControlFromPosition(0, 1)
                                                  graphical.GetType().GetMethod("SelectRowClick", Flags).Invoke(graphical, {frequencyResponse, EventArgs.Empty})
                                                  Dim rows As List(Of UIControls.Tables.TableRow) = CType(Member(d, "FreqResponseListSettings"), UIControls.Tables.SettingsTable).TableRows
                                                  rows(0)(1).TextBox.Text = "5"
                                                  rows(1)(1).TextBox.Text = "100"
                                                  ' Only the second row switches to Hz, so the entries
                                                  ' mean 5000, 100 and 1000 Hz.
                                                  rows(1)(2).ComboBox.SelectedIndex = UserInterfaceBase.MeasurementFrequencyUnits.Hz
                                                  rows(2)(1).TextBox.Text = "1"
                                                  ProgramAccess.Click(d, "OKButton")
                                                Finally
                                                  d.Close()
                                                End Try
                                              End Sub)
    Using boxes As New MessageBoxes(DialogResult.OK)
      ProgramAccess.Click(Member(window, "mMeasurementControlForm"), "ConfigureMeasurementsButton")
      ' An empty list shows the entries were accepted without any message.
      Assert.Empty(boxes.Shown)
    End Using

    Dim measured As MT8855.MeasurementConfiguration
    Unit.GetMeasurementConfiguration(measured)
    ' The unit stores the list in Hz, sorted rising.
    Assert.Equal(New UShort() {100, 1000, 5000}, measured.frequencyResponseMeasurementConfiguration.frequencyList)
    RunOnce(window)
    ' The graph plots the same points in kHz, in sweep order.
    Assert.Equal(New Single() {0.1, 1, 5}, Series(window, "mFrequencyResponseMeasurementResultForm")(0).Points.Select(Function(p) p.X))
  End Sub

  <Fact>
  Public Sub ValidatingASettingChangesNothingAndRejectsOneOutOfRange()
    Dim window As Form = Start()
    Dim config As UserInterfaceBase.MeasurementConfiguration = Shown(window)
    ' Entering the stop frequency in Hz makes 15000 and 30000 plain numbers of hertz.
    config.frequencyResponseMeasurementConfiguration.stopFrequencyUnits = UserInterfaceBase.MeasurementFrequencyUnits.Hz
    Dim measured As MT8855.MeasurementConfiguration

    config.frequencyResponseMeasurementConfiguration.stopFrequency = "15000"
    Assert.False(Configure(window, config, True, MT8855.MeasurementValidationSettingsId.FrequencyResponseMeasurementSettings).ValidationFailed)
    Unit.GetMeasurementConfiguration(measured)
    ' A validate-only pass leaves the unit's stop frequency at its preset 20000 even though 15000
    ' was accepted.
    Assert.Equal(20000, CInt(measured.frequencyResponseMeasurementConfiguration.StopFrequency))

    config.frequencyResponseMeasurementConfiguration.stopFrequency = "30000"
    Using boxes As New MessageBoxes(DialogResult.OK)
      Assert.True(Configure(window, config, True, MT8855.MeasurementValidationSettingsId.FrequencyResponseMeasurementSettings).ValidationFailed)
      Assert.Single(boxes.Shown)
      Assert.StartsWith("Invalid Settings: ", boxes.Shown(0))
      ' The rejection of 30000 names 20000 in its text.
      Assert.Contains("20000", boxes.Shown(0))
    End Using
  End Sub

  <Fact>
  Public Sub UnreadableEntriesAreRefusedByNameAndNothingIsSet()
    Dim window As Form = Start()
    Dim before, measured As MT8855.MeasurementConfiguration
    Unit.GetMeasurementConfiguration(before)
    Dim config As UserInterfaceBase.MeasurementConfiguration = Shown(window)
    config.thdMeasurementLimits.upperLimit = "abc"
    config.sinadMeasurementLimits.lowerLimit = "x"
    config.thdPlusNvsLevelMeasurementConfiguration.numberOfLevelSteps = "many"
    ' An empty string counts as unreadable too, and all four names appear in the one message,
    ' spelled out from the field names.
    config.frequencyResponseMeasurementLimits.upperSegment1StartLimit = ""

    Using boxes As New MessageBoxes(DialogResult.OK)
      Assert.True(Configure(window, config).ValidationFailed)
      Assert.Single(boxes.Shown)
      For Each setting As String In {"Thd Measurement Limits Upper Limit", "Sinad Measurement Limits Lower Limit",
                                     "Thd Plus Nvs Level Measurement Configuration Number Of Level Steps", "Frequency Response Measurement Limits Upper Segment1 Start Limit"}
        Assert.Contains("The " & setting & " is not a valid entry.", boxes.Shown(0))
      Next
    End Using
    Unit.GetMeasurementConfiguration(measured)
    ' If any entry fails, none is applied, so the limits the unit holds stay exactly as they were
    ' before.
    Assert.Equal(before.thdMeasurementLimits.upperLimit, measured.thdMeasurementLimits.upperLimit)
    Assert.Equal(before.sinadMeasurementLimits.lowerLimit, measured.sinadMeasurementLimits.lowerLimit)
  End Sub

  <Fact>
  Public Sub ExportWritesTheResultsToXml()
    Dim window As Form = Start()
    RunOnce(window)
    Dim file As String = Path.Combine(Path.GetTempPath(), "MeasurementTests.xml")
    ' Deleting first means a file left by an earlier run cannot satisfy the load below.
    IO.File.Delete(file)

    BlueAudioTests.Raise(window, "OnExportResultsRequested", New FileAccessRequestedEventArgs(file), MT8855.ExportOptions.NumericMeasurements)

    Dim thd As XElement = XDocument.Load(file).Root.Element("ThdMeasurementResult")
    ' The XML value is invariant-culture text while the grid value is parsed in the current
    ' culture, and they are compared to two decimals.
    Assert.Equal(Number(Cell(window, "Thd")), Double.Parse(thd.Element("leftChannelResult").Value, CultureInfo.InvariantCulture), 2)
  End Sub

End Class
