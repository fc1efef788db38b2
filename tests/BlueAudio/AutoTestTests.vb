Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Rendalor.SELNOVAN
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio
Imports Rendalor.SELNOVAN.MT8855x.TestSet
Imports Xunit

''' <summary>
''' Test plans, their runs and reports, and the report database, driven through the main window and its
''' Measurement Control window (Auto Test tab, test plan tree and its menus).
''' </summary>
Public Class AutoTestTests

  ''' <summary>
  ''' Instance members only, public or not. Invoke can therefore reach private event handlers and
  ''' methods on a form, but not Shared ones.
  ''' </summary>
  Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
  ''' <summary>
  ''' Start assigns all three fields. Every test calls it, directly or through StartInAutoMode,
  ''' before any helper that reads them.
  ''' </summary>
  Private mWindow, mControl As Form
  Private mTree As TreeView
  ''' <summary>
  ''' Path in the executable's folder from which the tests read a run's report. RunToEnd and the
  ''' Stop test delete it before running, so a file left by an earlier run can never be the one that
  ''' is loaded.
  ''' </summary>
  Private ReadOnly mReport As String = Path.Combine(Application.StartupPath, "AutoTestReport.xml")

  ''' <summary>
  ''' GetMethod finds the method by name with Flags. Event handlers are called with a sender and
  ''' event arguments, exactly as their event would pass them. A misspelt name makes GetMethod
  ''' return Nothing, and the call then fails with a NullReferenceException.
  ''' </summary>
  Private Shared Sub Invoke(ByVal obj As Object, ByVal method As String, ByVal ParamArray args As Object())
    obj.GetType().GetMethod(method, Flags).Invoke(obj, args)
  End Sub

  ''' <summary>Starts BlueAudio, shows it and selects the Auto Test tab.</summary>
  Private Sub StartInAutoMode()
    ' Start must come first, because SelectAutoTest reads mControl, which Start assigns.
    Start()
    SelectAutoTest()
  End Sub

  Private Sub SelectAutoTest()
    ' Sets SelectedTab the way a click on the tab would. Whatever reacts to the change may refuse
    ' it: in pass-through mode without a link, the first test expects the continuous tab to stay
    ' selected.
    CType(Member(mControl, "MeasurementModeTabControl"), TabControl).SelectedTab = CType(Member(mControl, "ScriptMeasurementModeTabPage"), TabPage)
  End Sub

  Private Sub Start()
    ' AutoTestCase raises Shared events: the plans of earlier tests' programs would take this program's events.
    For Each name As String In {"TestCaseEventEvent", "UpdateMessageEvent"}
      ' Visual Basic keeps each event's delegate in a hidden field named after the event plus
      ' "Event". Setting it to Nothing drops every handler subscribed by programs started in
      ' earlier tests.
      GetType(AutoTest.AutoTestCase).GetField(name, BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, Nothing)
    Next
    mWindow = BlueAudioTests.StartProgram()
    ' The main window is shown before the tests check Visible and enabled states of its forms and
    ' menus.
    mWindow.Show()
    mControl = CType(Member(mWindow, "mMeasurementControlForm"), Form)
    mTree = CType(Member(mControl, "TestPlanTreeView"), TreeView)
  End Sub

  Private ReadOnly Property Plan As TreeNode
    Get
      ' The plan is taken to be the tree's first root node, with its test cases as its leading
      ' children.
      Return mTree.Nodes(0)
    End Get
  End Property

  ''' <summary>Test case i as the Measurement Control window holds it (what its dialogs show).</summary>
  Private Function TestCase(ByVal i As Integer) As UserInterfaceBase.TestCaseConfiguration
    ' Index i counts test cases in the configuration the window holds. The tests use it as
    ' matching the order of Plan.Nodes.
    Return CType(Member(mControl, "mTestPlanConfiguration"), UserInterfaceBase.TestPlanConfiguration).testCases(i)
  End Function

  Private Function CaseNames() As String
    ' The plan's last two child nodes are not test cases and are left out. Example: cases Tone
    ' (ticked) and Tone(1) (unticked) plus the two trailing nodes give "Tone,Tone(1)(off)". A plan
    ' holding only the two trailing nodes gives "".
    Return String.Join(",", Plan.Nodes.Cast(Of TreeNode)().Take(Plan.Nodes.Count - 2).Select(Function(n) n.Text & If(n.Checked, "", "(off)")))
  End Function

  ''' <summary>Chooses item of node's context menu, as a right click on node does.</summary>
  Private Sub Choose(ByVal node As TreeNode, ByVal item As String)
    ' The node is selected first, as a right click would select it, so the menu item acts on this
    ' node.
    mTree.SelectedNode = node
    CType(Member(mControl, item), ToolStripMenuItem).PerformClick()
  End Sub

  ''' <summary>Ticks or unticks node's check box with the mouse (under Mono this leaves the selection as it is).</summary>
  Private Sub Tick(ByVal node As TreeNode, ByVal check As Boolean)
    node.Checked = check
    ' Setting Checked from code raises AfterCheck with TreeViewAction.Unknown. The handler is
    ' therefore called again with ByMouse, so code that reacts only to user ticks also runs.
    Invoke(mControl, "TestPlanTreeView_AfterCheck", mTree, New TreeViewEventArgs(node, TreeViewAction.ByMouse))
  End Sub

  Private Sub Rename(ByVal node As TreeNode, ByVal name As String)
    mTree.SelectedNode = node
    ' No label editor is opened. The end-of-edit handler is called directly with the new text,
    ' with the node selected as during a real edit.
    Invoke(mControl, "TestPlanTreeView_AfterLabelEdit", mTree, New NodeLabelEditEventArgs(node, name))
  End Sub

  ''' <summary>OK in test case i's Bluetooth connection dialog, with edit applied to the settings it shows.</summary>
  Private Sub ConfigureConnection(ByVal i As Integer, ByVal edit As Func(Of UserInterfaceBase.BluetoothConfiguration, UserInterfaceBase.BluetoothConfiguration))
    ' Selects child 1 of case i's child 0, the node whose dialog is being answered, so the handler
    ' applies the settings to case i.
    mTree.SelectedNode = Plan.Nodes(i).Nodes(0).Nodes(1)
    ' edit receives the settings case i currently holds. The handler gets them back as if OK had
    ' been pressed, with Nothing as sender.
    Invoke(mControl, "BluetoothConfigurationUpdatedEventHandlingMethod", Nothing, New BluetoothConfigurationUpdatedEventArgs(edit(TestCase(i).bluetoothConfiguration)))
  End Sub

  ''' <summary>The simulated stereo headphones, entered by address.</summary>
  Private Shared Function UseDut(ByVal c As UserInterfaceBase.BluetoothConfiguration) As UserInterfaceBase.BluetoothConfiguration
    c.dutAddressSource = MT8855.BluetoothDutAddressSource.EnterDutAddress
    ' The address RunWithBluetooth expects to find in the report, next to the simulated
    ' headphones' friendly name.
    c.dutAddress = "5AD07E000103"
    Return c
  End Function

  Private Function Output() As String
    ' The text of the auto test output window's rich text box. The run tests poll this text for
    ' progress lines.
    Return CType(Member(Member(mWindow, "mAutoTestOutputForm"), "OutputTextBox"), RichTextBox).Text
  End Function

  ''' <summary>Presses Run Once (or Stop) in the Measurement Control window.</summary>
  Private Sub Press(Optional ByVal button As String = "RunOnceButton")
    ' With no argument this is Run Once; the Stop test passes "StopButton".
    CType(Member(mControl, button), Button).PerformClick()
  End Sub

  ''' <summary>Runs action while closing each report viewer that opens; returns how many opened.</summary>
  Private Function Viewers(ByVal action As Action) As Integer
    ' The Tick lambda captures and increments count. Because this is a Windows Forms timer, it
    ' ticks on this thread only while messages are being processed during action, for example
    ' inside a modal viewer's loop.
    Dim count As Integer
    Using closer As New Timer With {.Interval = 100}
      AddHandler closer.Tick, Sub()
                                ' ToList takes a copy, because closing a form removes it from
                                ' OpenForms, which would break the enumeration.
                                For Each viewer As AutoTestReportViewer In Application.OpenForms.OfType(Of AutoTestReportViewer)().ToList()
                                  count += 1 : viewer.Close()
                                Next
                              End Sub
      ' The timer is started before action, so a viewer opened at any point of the action is
      ' caught. Leaving the Using block disposes the timer, so count no longer changes once it is
      ' returned.
      closer.Start()
      action()
    End Using
    Return count
  End Function

  Private Function RunToEnd() As Integer
    ' Removing the old report makes sure the report the caller loads afterwards was written by
    ' this run.
    If File.Exists(mReport) Then File.Delete(mReport)
    Return Viewers(Sub()
                     Press()
                     ' On timeout the assertion shows the whole output text as its message. The
                     ' return value is the number of report viewers the run opened: 1 in the
                     ' Bluetooth tests, 0 in ShowReportShowsTheLastRunsReport.
                     Assert.True(Wait(Function() Output().Contains("Test Plan Finished."), 20), Output())
                   End Sub)
  End Function

  Private Shared Function TempFile(ByVal extension As String) As String
    ' A GUID in "N" format, 32 hex digits without hyphens, keeps names unique. The extension is
    ' appended as given; "" yields a path that does not exist as a folder.
    Return Path.Combine(Path.GetTempPath(), "AutoTestTests" & Guid.NewGuid().ToString("N") & extension)
  End Function

  <Fact>
  Public Sub AutoTestTabShowsTheOutputWindowButNotInPassThroughWithoutALink()
    ' Start is used rather than StartInAutoMode, because the tab must be selected while
    ' pass-through is on.
    Start()
    Dim testSet As MT8855 = TestSetContainer.GetSingleInstance().ActiveTestSet
    ' The test set is one shared instance. Finally switches pass-through off again even when an
    ' assertion fails, so later tests are not affected.
    testSet.SetPassThroughEnable(True)
    Try
      SelectAutoTest()
      Assert.Same(Member(mControl, "ContinuousMeasurementModeTabPage"), CType(Member(mControl, "MeasurementModeTabControl"), TabControl).SelectedTab)
      Assert.False(CType(Member(mWindow, "mAutoTestOutputForm"), Form).Visible)
    Finally
      testSet.SetPassThroughEnable(False)
    End Try
    ' With pass-through off, the same selection succeeds and the output window appears.
    SelectAutoTest()
    Assert.True(CType(Member(mWindow, "mAutoTestOutputForm"), Form).Visible)
    Assert.True(CType(Member(mWindow, "FileNewToolStripMenuItem"), ToolStripMenuItem).Enabled)
  End Sub

  <Fact>
  Public Sub NewTestPlanAsksBeforeDroppingAModifiedPlan()
    StartInAutoMode()
    ' The default plan already has one case. Adding a second marks the plan modified, which is
    ' what triggers the question.
    Choose(Plan, "TestPlanAddTestCaseToolStripMenuItem")
    Dim newPlan As ToolStripMenuItem = CType(Member(mWindow, "FileNewToolStripMenuItem"), ToolStripMenuItem)
    ' Yes cancels the new plan and leaves both cases. Switching the answer to No lets the plan be
    ' replaced by an empty one named "Test Plan".
    Using boxes As New MessageBoxes(DialogResult.Yes)
      newPlan.PerformClick()
      Assert.Equal("New Test Plan: The test plan has been modified and not saved yet.  Do you wish to cancel creating a new Test Plan?", boxes.Shown.Single())
      Assert.Equal("New Test Case,New Test Case", CaseNames())
      boxes.Answer = DialogResult.No
      newPlan.PerformClick()
    End Using
    Assert.Equal("Test Plan", Plan.Text)
    Assert.Equal("", CaseNames())
  End Sub

  <Fact>
  Public Sub SavedTestPlanLoadsBack()
    StartInAutoMode()
    Dim file As String = TempFile(".tpm")
    ' Duplicating Tone creates Tone(1). Unticking it checks that the saved file keeps a case's off
    ' state.
    Rename(Plan.Nodes(0), "Tone")
    Choose(Plan.Nodes(0), "TestCaseDuplicateToolStripMenuItem")
    ' Passes case 0 and the count 5 straight to the handler. The result shows in that case's child
    ' 2 as "Measurements (x5)", which is checked after the load.
    Invoke(mControl, "OnLoopCounterUpdated", 0, 5)
    ' Case 0 is selected before the tick, because under Mono the tick leaves the selection as it
    ' is.
    mTree.SelectedNode = Plan.Nodes(0)
    Tick(Plan.Nodes(1), False)
    BlueAudioTests.Raise(mWindow, "OnFileSaveRequested", New FileAccessRequestedEventArgs(file))
    Assert.Equal("BlueAudioFile", Xml.Linq.XDocument.Load(file).Root.Name.LocalName)

    ' Deleting Tone(1) before loading proves that the load, not the current tree, brings it back.
    Choose(Plan.Nodes(1), "TestCaseDeleteToolStripMenuItem")
    Assert.Equal("Tone", CaseNames())
    BlueAudioTests.Raise(mWindow, "OnFileLoadRequested", New FileAccessRequestedEventArgs(file))
    Assert.Equal("Tone,Tone(1)(off)", CaseNames())
    Assert.Equal("Measurements (x5)", Plan.Nodes(0).Nodes(2).Text)
    IO.File.Delete(file)
  End Sub

  <Fact>
  Public Sub TestPlanOfAnotherMajorVersionIsRefusedAndAnOlderMinorOneAsksFirst()
    StartInAutoMode()
    Dim file As String = TempFile(".tpm")
    BlueAudioTests.Raise(mWindow, "OnFileSaveRequested", New FileAccessRequestedEventArgs(file))
    ' The plan's Version attribute is set relative to the program assembly's own version.
    ' Version(major, minor).ToString gives the two-part "major.minor" form.
    Dim version As Version = GetType(AutoTest.MainAutoTest).Assembly.GetName().Version
    Dim plan As Xml.Linq.XDocument = Xml.Linq.XDocument.Load(file)
    ' With the only case deleted, a plan that did load would show up in CaseNames.
    Choose(Me.Plan.Nodes(0), "TestCaseDeleteToolStripMenuItem")
    Using boxes As New MessageBoxes(DialogResult.No)
      ' A higher major version is refused outright with the file access error.
      plan.Root.SetAttributeValue("Version", New Version(version.Major + 1, version.Minor).ToString())
      plan.Save(file)
      BlueAudioTests.Raise(mWindow, "OnFileLoadRequested", New FileAccessRequestedEventArgs(file))
      Assert.Equal("File Access Error: The version of the file is incompatible.", boxes.Shown.Single())
      ' A higher minor version raises the "Older Test Plan Version" question instead. With No as
      ' the answer, the emptied plan stays, as the final assertion shows.
      plan.Root.SetAttributeValue("Version", New Version(version.Major, version.Minor + 1).ToString())
      plan.Save(file)
      BlueAudioTests.Raise(mWindow, "OnFileLoadRequested", New FileAccessRequestedEventArgs(file))
      Assert.StartsWith("Older Test Plan Version: ", boxes.Shown.Last())
      Assert.Equal(2, boxes.Shown.Count)
    End Using
    Assert.Equal("", CaseNames())
    IO.File.Delete(file)
  End Sub

  <Fact>
  Public Sub TestCaseMenusAddDuplicateRenameAndDelete()
    StartInAutoMode()
    ' The address is entered only in case 0, which is deleted later. The last assertion requires
    ' it to reach Car Kit(1) through the added case and its duplicate.
    ConfigureConnection(0, AddressOf UseDut)
    Choose(Plan, "TestPlanAddTestCaseToolStripMenuItem")
    Rename(Plan.Nodes(1), "Car Kit")
    Choose(Plan.Nodes(1), "TestCaseDuplicateToolStripMenuItem")
    Choose(Plan.Nodes(0), "TestCaseDeleteToolStripMenuItem")
    Rename(Plan, "Plan A")
    Assert.Equal("Plan A", Plan.Text)
    Assert.Equal("Car Kit,Car Kit(1)", CaseNames())
    Assert.Equal("5AD07E000103", TestCase(1).bluetoothConfiguration.dutAddress)
  End Sub

  <Fact>
  Public Sub TestCaseTakesTheManualSettingsGivesThemBackAndReturnsToDefaults()
    StartInAutoMode()
    Dim testSet As MT8855 = TestSetContainer.GetSingleInstance().ActiveTestSet
    Dim manual, changed As MT8855.TestSetConfiguration
    testSet.GetTestSetConfiguration(manual)
    Dim defaultLevel As String = TestCase(0).testSetConfiguration.lineOutputLevel
    changed = manual : changed.lineOutputLevel = 1.25F
    testSet.SetTestSetConfiguration(changed, Nothing)
    Try
      Choose(Plan.Nodes(0), "TestCaseCopyFromManualTestToolStripMenuItem")
      Assert.Equal(1.25, CDbl(TestCase(0).testSetConfiguration.lineOutputLevel), 3)
      ' Restoring the manual settings first means the copy back must come from the test case, not
      ' from what the test set still holds.
      testSet.SetTestSetConfiguration(manual, Nothing)
      Choose(Plan.Nodes(0), "TestCaseCopyToManualTestToolStripMenuItem")
      testSet.GetTestSetConfiguration(changed)
      Assert.Equal(1.25F, changed.lineOutputLevel)
      ' Copying to the manual test switches to the continuous tab. The next line selects the Auto
      ' Test tab again before the tree is used further.
      Assert.Same(Member(mControl, "ContinuousMeasurementModeTabPage"), CType(Member(mControl, "MeasurementModeTabControl"), TabControl).SelectedTab)
      CType(Member(mControl, "MeasurementModeTabControl"), TabControl).SelectedTab = CType(Member(mControl, "ScriptMeasurementModeTabPage"), TabPage)
      Rename(Plan.Nodes(0), "Kept")
      ' Defaults reset the settings but keep the case's name, which is why the case is renamed
      ' just before.
      Choose(Plan.Nodes(0), "TestCaseSetToDefaultsToolStripMenuItem")
      Assert.Equal(defaultLevel, TestCase(0).testSetConfiguration.lineOutputLevel)
      Assert.Equal("Kept", CaseNames())
    Finally
      ' The shared test set always gets its original manual settings back.
      testSet.SetTestSetConfiguration(manual, Nothing)
    End Try
  End Sub

  <Fact>
  Public Sub RunWithoutBluetoothShowsItsReport()
    StartInAutoMode()
    ' Ticks the last node after the only case. With it ticked, the run opens one report viewer,
    ' against none in ShowReportShowsTheLastRunsReport.
    Tick(Plan.Nodes(2), True)
    Assert.Equal(1, RunToEnd())
    Dim report As Xml.Linq.XElement = Xml.Linq.XDocument.Load(mReport).Root
    Assert.Equal("SIM000001", report.Element("testSetInformation").Element("serialNumber").Value)
    Assert.Equal("New Test Case", report.Element("testCaseResults").Element("AutoTestCaseResult").Element("testCaseName").Value)
    Assert.Contains("Performing Measurement...", Output())
    ' No limit is checked by default, so neither the case nor the plan is judged.
    Assert.DoesNotContain("Failed", Output())
    File.Delete(mReport)
  End Sub

  <Fact>
  Public Sub RunWithBluetoothConnectsToTheSimulatedDutAndDisconnectsAfter()
    StartInAutoMode()
    ' Ticks the case's first child, whose sibling holds the connection settings. With the address
    ' entered, the run fills dutInformation with the simulated device.
    Tick(Plan.Nodes(0).Nodes(0), True)
    ConfigureConnection(0, AddressOf UseDut)
    Tick(Plan.Nodes(2), True)
    Assert.Equal(1, RunToEnd())
    Dim dut As Xml.Linq.XElement = Xml.Linq.XDocument.Load(mReport).Root.Element("dutInformation")
    Assert.Equal("5AD07E000103", dut.Element("bluetoothAddress").Value)
    Assert.Equal("SIM Stereo Headphones A2-300", dut.Element("bluetoothFriendlyName").Value)
    ' The connection made for the run must be gone once the plan has finished.
    Assert.NotEqual(MT8855.BluetoothConnectionState.Connected, TestSetContainer.GetSingleInstance().ActiveTestSet.ConnectionState)
    File.Delete(mReport)
  End Sub

  <Fact>
  Public Sub StopEndsTheRunningPlanKeepingTheFinishedCases()
    StartInAutoMode()
    Rename(Plan.Nodes(0), "Short")
    Choose(Plan.Nodes(0), "TestCaseDuplicateToolStripMenuItem")
    Rename(Plan.Nodes(1), "Long")
    ' Case 1 gets 40 rounds, so only the Stop press, not the plan finishing, can end the run
    ' within the time bound.
    Invoke(mControl, "OnLoopCounterUpdated", 1, 40)
    Assert.Equal("Measurements (x40)", Plan.Nodes(1).Nodes(2).Text)
    ' In a two-case plan, Plan.Nodes(3) is the last node, the one that makes a run open a report
    ' viewer.
    Tick(Plan.Nodes(3), True)
    If File.Exists(mReport) Then File.Delete(mReport)
    Dim started As Date = Date.Now
    Viewers(Sub()
              Press()
              ' Waits until the third measurement line, so some rounds have finished before Stop
              ' is pressed.
              Assert.True(Wait(Function() Output().Contains("Performing Measurement (3)"), 10), Output())
              Press("StopButton")
              Assert.True(Wait(Function() Output().Contains("Test Plan Finished."), 10), Output())
            End Sub)
    ' The 8-second bound shows the run stopped early rather than running all 40 rounds.
    Assert.True(Date.Now - started < TimeSpan.FromSeconds(8))
    Assert.Contains("Test Plan Stopped", Output())
    Assert.False(TestSetContainer.GetSingleInstance().ActiveTestSet.MeasurementsRunning())
    ' The stopped case keeps its two finished rounds.
    Assert.Equal({"Short", "Long (Loop 1 of 2)", "Long (Loop 2 of 2)"}, Xml.Linq.XDocument.Load(mReport).Root.Element("testCaseResults").Elements().Select(Function(r) r.Element("testCaseName").Value))
    File.Delete(mReport)
  End Sub

  <Fact>
  Public Sub ShowReportShowsTheLastRunsReport()
    StartInAutoMode()
    Dim show As Button = CType(Member(mControl, "ShowReportButton"), Button)
    ' Before any run, the button reports that no report is available instead of opening a viewer.
    Using boxes As New MessageBoxes(DialogResult.OK)
      show.PerformClick()
      Assert.Equal("View Test Plan Report: No Test Plan Report available to view." & vbCrLf & "Run a Test Plan to generate a report.", boxes.Shown.Single())
    End Using
    ' No viewer opens during the run, because the last node is unticked. The button then opens
    ' exactly one.
    Assert.Equal(0, RunToEnd())
    Assert.Equal(1, Viewers(AddressOf show.PerformClick))
    Assert.True(File.Exists(mReport))
    File.Delete(mReport)
  End Sub

  <Fact>
  Public Sub DatabaseThatCannotBeOpenedLeavesTheReportDatabaseMenuOff()
    StartInAutoMode()
    ' TempFile("") is a fresh path that is never created. The database file would sit in a missing
    ' folder, so opening it fails.
    Dim open As New FileAccessRequestedEventArgs(Path.Combine(TempFile(""), "reports.bdb"))
    BlueAudioTests.Raise(mWindow, "OnDatabaseFileLoadRequested", open)
    Assert.True(open.FileRequestFailed)
    ' The status timer's handler is called directly, so the menu state is refreshed without
    ' waiting for a tick.
    Invoke(mWindow, "DatabaseStatusTimer_Tick", Nothing, EventArgs.Empty)
    Assert.False(CType(Member(mWindow, "DisplayDatabaseQueryToolStripMenuItem"), ToolStripMenuItem).Enabled)
  End Sub

  ''' <summary>Sets the level limit of test case 0 (Measurements dialog OK) and runs the plan.</summary>
  Private Sub RunWithLevelLimit(ByVal upperLimit As String)
    ' Starts from case 0's current measurement settings. Only the level limit switch and the
    ' analogue upper limit at the reference frequency are changed.
    Dim config As UserInterfaceBase.MeasurementConfiguration = TestCase(0).measurementConfiguration
    config.levelMeasurementConfiguration.limitCheckingEnabled = True
    config.levelMeasurementLimits.referenceFrequencyUpperLimitAnalogue = upperLimit
    ' The Measurements node, case 0's child 2, is selected so the handler applies the settings to
    ' that case.
    mTree.SelectedNode = Plan.Nodes(0).Nodes(2)
    Invoke(mControl, "MeasurementConfigurationUpdatedEventHandlingMethod", Nothing, New MeasurementConfigurationUpdatedEventArgs(config, False, Nothing, False, False))
    RunToEnd()
  End Sub

  ''' <summary>The report the program wrote, through the stylesheet shipped beside BlueAudio.exe: it shows the level measured and its status.</summary>
  Private Sub AssertReportShowsLevel(ByVal status As String)
    Dim xsl As New Xml.Xsl.XslCompiledTransform()
    ' The stylesheet is loaded from the folder of the assembly that holds MainAutoTest.
    xsl.Load(Path.Combine(Path.GetDirectoryName(GetType(AutoTest.MainAutoTest).Assembly.Location), "AutoTestReport.xsl"))
    Dim html As New StringWriter()
    xsl.Transform(mReport, Nothing, html)
    ' The left channel's reference result read from the raw XML must appear as its own table cell
    ' in the HTML, next to a cell with the status.
    Dim level As String = Xml.Linq.XDocument.Load(mReport).Root.Element("testCaseResults").Element("AutoTestCaseResult").Element("levelMeasurementresult").Element("leftChannelReferenceResult").Value
    Assert.Contains("<td>" & level & "</td>", html.ToString())
    Assert.Contains("<td>" & status & "</td>", html.ToString())
  End Sub

  ''' <summary>Opens Tools > Report Database, runs query in it, then closes it.</summary>
  Private Sub InQueryWindow(ByVal query As Action(Of DatabaseQueryForm))
    ' Refreshes the menu first, because DatabaseQueryToolStripMenuItem's enabled state follows the
    ' database status.
    Invoke(mWindow, "DatabaseStatusTimer_Tick", Nothing, EventArgs.Empty)
    Using opener As New Timer With {.Interval = 100}
      AddHandler opener.Tick, Sub()
                                For Each form As DatabaseQueryForm In Application.OpenForms.OfType(Of DatabaseQueryForm)().ToList()
                                  ' The timer is stopped before query runs, so a query that takes
                                  ' long cannot be entered a second time by later ticks.
                                  opener.Stop()
                                  Try
                                    query(form)
                                  Finally
                                    ' Validation is switched off, so invalid text left in a field
                                    ' cannot keep the form from closing.
                                    form.AutoValidate = AutoValidate.Disable
                                    form.Close()
                                  End Try
                                Next
                              End Sub
      opener.Start()
      ' The timer's ticks must reach the query form while this click is still being handled. If
      ' the form were not closed, the click would not return.
      CType(Member(mWindow, "DisplayDatabaseQueryToolStripMenuItem"), ToolStripMenuItem).PerformClick()
    End Using
  End Sub

  <Fact>
  Public Sub ReportsAddedToTheChosenDatabaseAreFoundByDatePassFailDutAndMeasurement()
    StartInAutoMode()
    Dim open As New FileAccessRequestedEventArgs(TempFile(".bdb"))
    BlueAudioTests.Raise(mWindow, "OnDatabaseFileLoadRequested", open)
    Assert.False(open.FileRequestFailed)
    ' Ticks both trailing nodes of the one-case plan. The two runs below then each open a viewer
    ' and give the two reports the queries find.
    Tick(Plan.Nodes(1), True)
    Tick(Plan.Nodes(2), True)
    ' An upper limit of 10 makes the level check pass; -40 makes it fail, and the plan result is
    ' reported as Failed.
    RunWithLevelLimit("10")
    AssertReportShowsLevel("Passed")
    RunWithLevelLimit("-40")
    AssertReportShowsLevel("Failed")
    Assert.Contains("Test Plan Result:" & New String(ControlChars.Tab, 5) & "Failed", Output())
    Dim found As New List(Of String)
    Using boxes As New MessageBoxes(DialogResult.OK)
      InQueryWindow(Sub(form)
                      Dim check = Function(name As String) CType(Member(form, name), CheckBox)
                      Dim query = Function() As String
                                    CType(Member(form, "QueryButton"), Button).PerformClick()
                                    Dim rows = CType(CType(Member(form, "DataGridView"), DataGridView).DataSource, System.ComponentModel.BindingList(Of UserInterfaceBase.DatabaseReportHeader))
                                    ' Joins the latest box's message with a Status@BTAddr entry
                                    ' per row. With no rows a trailing space is left, as in the
                                    ' expected "0 reports " entries.
                                    Return boxes.Shown.Last() & " " & String.Join(",", rows.Select(Function(r) r.LimitCheckStatus & "@" & r.BTAddr))
                                  End Function
                      Assert.True(form.ValidateChildren())
                      ' The reports are stored by a thread of their own.
                      Wait(Function() query().Contains("2 reports"), 5)
                      found.Add(query())
                      Dim grid As DataGridView = CType(Member(form, "DataGridView"), DataGridView)
                      ' Row 0 is the failed report, as the first expected entry shows.
                      ' Double-clicking it must open exactly one viewer, with that report alone.
                      grid.CurrentCell = grid.Rows(0).Cells(0)
                      If File.Exists(mReport) Then File.Delete(mReport)
                      Assert.Equal(1, Viewers(Sub() Invoke(form, "DataGridView_DoubleClick", grid, EventArgs.Empty)))
                      Dim report As Xml.Linq.XElement = Xml.Linq.XDocument.Load(mReport).Root
                      Assert.NotEqual("Pass", report.Element("limitCheckStatus").Value)
                      Assert.Single(report.Element("testCaseResults").Elements())
                      ' Filters build on each other, and Passed stays ticked. found gains one
                      ' entry per query, in the order of the expected list at the end.
                      check("PassedCheckBox").Checked = True
                      found.Add(query())
                      check("FailedCheckBox").Checked = True
                      check("LevelCheckBox").Checked = True
                      found.Add(query())
                      check("THDCheckBox").Checked = True
                      found.Add(query())
                      check("FailedCheckBox").Checked = False
                      check("LevelCheckBox").Checked = False
                      check("THDCheckBox").Checked = False
                      ' Both runs were made without a Bluetooth connection and are listed with N/A
                      ' as the address. A real address filter therefore finds nothing.
                      CType(Member(form, "BluetoothAddressComboBox"), ComboBox).Text = "5AD07E000103"
                      found.Add(query())
                      CType(Member(form, "BluetoothAddressComboBox"), ComboBox).Text = ""
                      Dim tomorrow As Date = Date.Today.AddDays(1)
                      ' Day, month and year with no leading zeros. Tomorrow as the start date
                      ' leaves both of today's reports out.
                      CType(Member(form, "FromDateTextBox"), TextBox).Text = String.Format("{0}/{1}/{2}", tomorrow.Day, tomorrow.Month, tomorrow.Year)
                      Assert.True(form.ValidateChildren())
                      found.Add(query())
                      ' The format the form asks for, with leading zeros.
                      CType(Member(form, "FromDateTextBox"), TextBox).Text = "01/01/2000"
                      Assert.True(form.ValidateChildren())
                      found.Add(query())
                    End Sub)
      Assert.All(boxes.Shown, Sub(box) Assert.StartsWith("Query Database: Query has returned", box))
    End Using
    Assert.Equal({"Query Database: Query has returned 2 reports Failed@N/A,Passed@N/A",
                  "Query Database: Query has returned 1 reports Passed@N/A",
                  "Query Database: Query has returned 1 reports Failed@N/A",
                  "Query Database: Query has returned 0 reports ",
                  "Query Database: Query has returned 0 reports ",
                  "Query Database: Query has returned 0 reports ",
                  "Query Database: Query has returned 2 reports Failed@N/A,Passed@N/A"}, found)
    ' The temporary database the test opened is removed.
    File.Delete(open.FilePath)
  End Sub

End Class
