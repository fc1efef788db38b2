Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Rendalor.SELNOVAN
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio
Imports Rendalor.SELNOVAN.MT8855x.TestSet
Imports Rendalor.SELNOVAN.MT8855x.TestSet.BlueAudio.UserInterfaceBase
Imports Xunit

''' <summary>
''' The Bluetooth link, instrument option and debug log jobs, driven through the main window and its dialogs.
''' </summary>
Public Class LinkOptionsLogTests

  Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public
  ''' <summary>
  ''' The address that the inquiry test finds listed beside the simulated stereo headphones.
  ''' Configure uses it by default, so Create Connection links to that device.
  ''' </summary>
  Private Const Headphones As String = "5AD07E000103"

  ''' <summary>
  ''' Shared fields start the program once for the whole class. StartProgram presets the unit, and
  ''' then every test here works on this one window and on whatever an earlier test left behind.
  ''' Each test sets up the state it relies on itself; for example, Configure first drops any
  ''' existing link.
  ''' </summary>
  Private Shared ReadOnly Window As Form = BlueAudioTests.StartProgram()
  ''' <summary>
  ''' The main window keeps the Measurement Control window in a private field, so it is reached
  ''' through Member by reflection.
  ''' </summary>
  Private Shared ReadOnly Panel As Form = CType(Member(Window, "mMeasurementControlForm"), Form)
  ''' <summary>
  ''' xUnit creates a new instance for each test, so this is read again for every test. The shared
  ''' initializers above have already run by then, so it is the set that StartProgram made active.
  ''' </summary>
  Private ReadOnly mUnit As MT8855 = TestSetContainer.GetSingleInstance().ActiveTestSet

  Private Shared Function Find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
    ' Controls.Find searches all nested children. If the name matches nothing, index 0 throws, so
    ' a misspelled control name fails the test right here.
    Return CType(parent.Controls.Find(name, True)(0), T)
  End Function

  ''' <summary>Sets up Bluetooth measurements with the given DUT address source through the program (J17), after dropping a link.</summary>
  Private Sub Configure(ByVal source As MT8855.BluetoothDutAddressSource, Optional ByVal address As String = Headphones, Optional ByVal allowDut As Boolean = False)
    ' The configuration comes from the Measurement Control window, so any field not set below
    ' keeps the value the window already holds.
    Dim c As UserInterfaceBase.BluetoothConfiguration = CType(Member(Panel, "mBluetoothConfiguration"), UserInterfaceBase.BluetoothConfiguration)
    c.bluetoothConnectionEnabled = True : c.passThroughEnabled = False : c.pairingEnabled = False
    c.dutAddressSource = source : c.dutAddress = address : c.allowDutInitiatedConnection = allowDut
    ' The UI configuration stores numbers as text, just as the dialog fields hold them. The dialog
    ' test expects the text "2" to reach the instrument as 2.
    c.inquiryFilter = MT8855.BluetoothInquiryFilter.AllDevices : c.maxInquiryResponses = "10" : c.maxInquiryWaitTime = "4"
    ' The link is dropped only when one exists. The MessageBoxes scope answers OK to the
    ' Disconnected notice. Waiting for the button to stop offering Disconnect makes sure the
    ' program has handled the disconnect before the new settings arrive.
    If mUnit.ConnectionState = MT8855.BluetoothConnectionState.Connected Then
      Using New MessageBoxes(DialogResult.OK)
        mUnit.DisconnectFromDut()
        Assert.True(Wait(Function() ConnectionButton().Text <> "Disconnect", 5))
      End Using
    End If
    ' The test raises what the configuration dialog's OK delivers. The main window's raiser passes
    ' it on to the program, which applies it to the instrument.
    BlueAudioTests.Raise(Window, "OnBluetoothConfigurationUpdated", New BluetoothConfigurationUpdatedEventArgs(c))
  End Sub

  Private Function ConnectionButton() As Button
    ' The button is looked up on every call. Its text follows the mode: the tests expect Create
    ' Connection, Perform Inquiry or Disconnect.
    Return Find(Of Button)(Panel, "BluetoothConnectionButton")
  End Function

  <Fact>
  Public Sub ConfigureConnectionDialogSetsTheInstrument()
    ' The test starts from a Ui address source, so the dialog's switch to inquiry is a real
    ' change.
    Configure(MT8855.BluetoothDutAddressSource.Ui)
    Dim history As String() = Nothing
    ' The dialog must be armed before the click, because the click opens it modally and returns
    ' only after it closes. The timer ticks inside that modal loop.
    OnDialog(Of BluetoothConfigurationForm)(Sub(d)
                                               Find(Of RadioButton)(d, "InquiryAddressSourceRadioButton").Checked = True
                                               Find(Of ComboBox)(d, "InquiryFilterComboBox").Text = "Telephony"
                                               Find(Of DomainUpDown)(d, "InquiryMaximumResponsesDomainUpDown").Text = "2"
                                               ' The address combo box lists the unit's connection
                                               ' history. The test compares it with the
                                               ' instrument's list after the dialog closes.
                                               history = Find(Of ComboBox)(d, "BluetoothAddressComboBox").Items.Cast(Of String)().ToArray()
                                               Click(d, "OKButton")
                                             End Sub)
    Click(Panel, "BluetoothConfigurationButton")
    Dim c As MT8855.BluetoothConfiguration
    mUnit.GetBluetoothConfiguration(c)
    Assert.Equal(MT8855.BluetoothDutAddressSource.Inquiry, c.dutAddressSource)
    Assert.Equal(MT8855.BluetoothInquiryFilter.Telephony, c.inquiryFilter)
    Assert.Equal(2, c.maxInquiryResponses)
    ' Once the source is Inquiry, the connection button offers an inquiry instead of a direct
    ' connection.
    Assert.Equal("Perform Inquiry", ConnectionButton().Text)
    Assert.Equal(mUnit.ConnectionHistory.Select(Function(d) d.address.ToString()), history)
  End Sub

  <Fact>
  Public Sub PerformInquiryListsTheSimulatedDevices()
    Configure(MT8855.BluetoothDutAddressSource.Inquiry)
    Dim listed As New List(Of String)
    OnDialog(Of DutBluetoothInfoListDisplayForm)(Sub(d)
                                                    Dim close As Button = Find(Of Button)(d, "CloseButton")
                                                    ' The test treats an enabled Close button as the end
                                                    ' of the inquiry. Wait keeps pumping messages inside
                                                    ' the tick, so the inquiry's results keep arriving
                                                    ' in the list.
                                                    Wait(Function() close.Enabled, 10)
                                                    Dim list As ListBox = Find(Of ListBox)(d, "DutBluetoothInfoListBox")
                                                    listed.AddRange(list.Items.Cast(Of String)())
                                                    ' Row index 2 is the third device listed, which is
                                                    ' the stereo headphones according to the expected
                                                    ' list below.
                                                    list.SelectedIndex = 2
                                                    Click(d, "ActionButton")
                                                  End Sub)
    Click(Panel, "BluetoothConnectionButton")
    ' The simulator lists four devices in this order, each one as its address, a tab and its name.
    Assert.Equal({"5AD07E000101" & vbTab & "SIM Headset HS-100", "5AD07E000102" & vbTab & "SIM Car Kit CK-200",
                  Headphones & vbTab & "SIM Stereo Headphones A2-300", "5AD07E000104" & vbTab & "SIM Speaker SP-400"}, listed)
    ' Connect on the chosen row links the headphones.
    Assert.True(Wait(Function() mUnit.ConnectionState = MT8855.BluetoothConnectionState.Connected, 10))
    Assert.Equal(Headphones, mUnit.DutBluetoothInformation.address.ToString())
  End Sub

  <Fact>
  Public Sub CancelInquiryStopsTheSearch()
    Configure(MT8855.BluetoothDutAddressSource.Inquiry)
    ' connectOffered starts as True, so the first assert below fails if the dialog never ran.
    Dim connectOffered As Boolean = True, closeOffered As Boolean
    OnDialog(Of DutBluetoothInfoListDisplayForm)(Sub(d)
                                                    Dim action As Button = Find(Of Button)(d, "ActionButton")
                                                    ' Clicking the action button while the inquiry is
                                                    ' running cancels it. The button then reads Connect
                                                    ' again.
                                                    Click(d, "ActionButton")
                                                    Wait(Function() action.Text = "Connect", 6)
                                                    connectOffered = action.Enabled
                                                    closeOffered = Find(Of Button)(d, "CloseButton").Enabled
                                                    d.Close()
                                                  End Sub)
    Click(Panel, "BluetoothConnectionButton")
    Assert.False(connectOffered)
    Assert.True(closeOffered)
    ' A cancelled inquiry leaves no link behind.
    Assert.Equal(MT8855.BluetoothConnectionState.Disconnected, mUnit.ConnectionState)
  End Sub

  <Fact>
  Public Sub CreateConnectionLinksTheConfiguredDutAndDisconnectSaysSo()
    Configure(MT8855.BluetoothDutAddressSource.Ui)
    Assert.Equal("Create Connection", ConnectionButton().Text)
    Using boxes As New MessageBoxes(DialogResult.OK)
      Click(Panel, "BluetoothConnectionButton")
      Assert.True(Wait(Function() mUnit.ConnectionState = MT8855.BluetoothConnectionState.Connected, 10))
      Assert.True(Wait(Function() ConnectionButton().Text = "Disconnect", 2))
      Assert.Equal(Headphones, mUnit.DutBluetoothInformation.address.ToString())
      Click(Panel, "BluetoothConnectionButton")
      Assert.True(Wait(Function() boxes.Shown.Count > 0, 5))
      ' Distinct lets the same notice be recorded more than once, but no other message may appear.
      Assert.Equal({"Disconnected: The DUT has been disconnected."}, boxes.Shown.Distinct())
    End Using
    Assert.Equal("Create Connection", ConnectionButton().Text)
  End Sub

  <Fact>
  Public Sub CreateConnectionToAnUnknownAddressShowsThePageTimeout()
    ' The address is not one of the simulated devices, so paging it runs into the timeout the
    ' program reports.
    Configure(MT8855.BluetoothDutAddressSource.Ui, "0123456789AB")
    Using boxes As New MessageBoxes(DialogResult.OK)
      Click(Panel, "BluetoothConnectionButton")
      Assert.True(Wait(Function() boxes.Shown.Contains("Connection Failed: The Bluetooth connection failed due to a page timeout."), 10))
    End Using
    Assert.Equal("Create Connection", ConnectionButton().Text)
  End Sub

  <Fact>
  Public Sub ADutAskingToConnectIsAcceptedWhenTheUserSaysYes()
    Using boxes As New MessageBoxes(DialogResult.Yes)
      Try
        ' With DUT-initiated connections allowed, the headphones ask to connect. The Yes answer
        ' accepts the request.
        Configure(MT8855.BluetoothDutAddressSource.Ui, allowDut:=True)
        Assert.True(Wait(Function() mUnit.ConnectionState = MT8855.BluetoothConnectionState.Connected, 10))
        Assert.StartsWith("DUT Connection Request: A DUT at address " & Headphones & " has requested a connection to the Test Set SIM000001.", boxes.Shown(0))
      Finally
        ' The Finally block turns DUT requests off again, and Configure drops the link it made. A
        ' later test then neither gets a request nor starts out connected.
        Configure(MT8855.BluetoothDutAddressSource.Ui)
      End Try
    End Using
  End Sub

  <Fact>
  Public Sub SystemModeSwitchesBetweenPassThroughAndBluetoothMeasurements()
    Configure(MT8855.BluetoothDutAddressSource.Ui)
    Dim mode As ComboBox = Find(Of ComboBox)(Panel, "SystemModeComboBox")
    Dim fftWindow As ToolStripMenuItem = CType(Member(Window, "FftMeasurementResultWindowToolStripMenuItem"), ToolStripMenuItem)
    Dim status As ToolStripStatusLabel = CType(Member(Window, "GeneralStatusLabel"), ToolStripStatusLabel)
    ' Setting SelectedIndex raises the combo box's change event with no click needed. The asserts
    ' show that index 1 is pass-through and index 0 is Bluetooth measurements.
    mode.SelectedIndex = 1
    Assert.True(mUnit.PassThroughModeEnabled)
    Assert.False(fftWindow.Enabled)
    Assert.Equal("Status: Connected - Uncalibrated", status.Text)
    Assert.True(Find(Of Button)(Panel, "PassThroughCalButton").Enabled)
    ' Calibrating in pass-through mode changes the status from Uncalibrated to Calibrated.
    Click(Panel, "PassThroughCalButton")
    Assert.Equal("Status: Connected - Calibrated", status.Text)
    mode.SelectedIndex = 0
    Assert.False(mUnit.PassThroughModeEnabled)
    Assert.Equal("Status: Connected", status.Text)
    Dim c As MT8855.BluetoothConfiguration
    mUnit.GetBluetoothConfiguration(c)
    ' Going back to Bluetooth measurements keeps the Bluetooth connection enabled on the
    ' instrument.
    Assert.True(c.bluetoothConnectionEnabled)
    Assert.True(fftWindow.Enabled)
  End Sub

  <Fact>
  Public Sub EnableOptionRefusesAnyCode()
    Dim listed As String = Nothing
    Using boxes As New MessageBoxes(DialogResult.OK)
      OnDialog(Of MT8855x.WindowsUserInterface.EnableOptionForm)(Sub(d)
                                                                   Find(Of TextBox)(d, "OptionNumberTextBox").Text = "32"
                                                                   Find(Of TextBox)(d, "EnableCodeTextBox").Text = "12345678"
                                                                   ' ValidateChildren runs the text boxes' Validating
                                                                   ' handlers, as tabbing away from them would, before
                                                                   ' Enable is clicked.
                                                                   d.ValidateChildren()
                                                                   Click(d, "EnableButton")
                                                                   listed = Find(Of TextBox)(d, "EnabledOptionsTextBox").Text
                                                                   Click(d, "CloseButton")
                                                                 End Sub)
      Click(Window, "EnableOptionToolStripMenuItem")
      Assert.Equal({"Could Not Enable Option: 12345678 is not a valid enable code for option 32 in test set SIM000001"}, boxes.Shown)
    End Using
    ' An empty option list is shown as a dash, a tab and None installed.
    Assert.Equal("-" & vbTab & "None installed", listed)
    Dim options As New List(Of UShort)
    mUnit.GetEnabledOptions(options)
    Assert.Empty(options)
  End Sub

  Private Function AboutBoxTestSetLines() As String()
    Dim lines As String() = Nothing
    OnDialog(Of AboutForm)(Sub(d)
                             ' The lines are captured before OK closes the dialog, because the
                             ' text box goes away with it.
                             lines = Find(Of TextBox)(d, "ActiveMt8855VersionInfoTextBox").Lines
                             Click(d, "OKButton")
                           End Sub)
    Click(Window, "AboutToolStripMenuItem")
    Return lines
  End Function

  <Fact>
  Public Sub AboutBoxShowsTheUnitAndItsOptions()
    Dim lines As String() = AboutBoxTestSetLines()
    Assert.Equal("Serial Number:" & vbTab & "SIM000001", lines(0))
    Assert.Equal("Options:" & vbTab & vbTab & "None installed", lines(5))
  End Sub

  <Fact>
  Public Sub WithoutATestSetTheOptionsMenuIsOffAndTheAboutBoxSaysSo()
    ' The current value is saved first. If it was unset, setting Nothing in the Finally block
    ' deletes it again.
    Dim units As String = Environment.GetEnvironmentVariable("MT8855_SIMULATED_UNITS")
    Try
      ' A value of 0 makes the next check for test sets find none.
      Environment.SetEnvironmentVariable("MT8855_SIMULATED_UNITS", "0")
      Using New MessageBoxes(DialogResult.OK)
        ' OK answers the notice the program shows when it finds no test set.
        BlueAudioTests.Raise(Window, "OnCheckForTestSets")
      End Using
      Assert.False(CType(Member(Window, "OptionControlToolStripMenuItem"), ToolStripMenuItem).Enabled)
      Assert.Equal({"No MT8855A Connected"}, AboutBoxTestSetLines())
    Finally
      Environment.SetEnvironmentVariable("MT8855_SIMULATED_UNITS", units)
      ' After restoring the variable, the program checks again so that later tests find the unit.
      BlueAudioTests.Raise(Window, "OnCheckForTestSets")
    End Try
    Assert.True(CType(Member(Window, "OptionControlToolStripMenuItem"), ToolStripMenuItem).Enabled)
  End Sub

  <Fact>
  Public Sub DisableOptionOffersNothingToDisable()
    ' canEnter starts as True, so the assert fails unless the dialog really reported the field as
    ' disabled.
    Dim listed As String = Nothing, canEnter As Boolean = True
    OnDialog(Of DisableOptionForm)(Sub(d)
                                     listed = Find(Of GroupBox)(d, "EnabledOptionsGroupBox").Text & ": " & Find(Of TextBox)(d, "EnabledOptionsTextBox").Text
                                     canEnter = Find(Of TextBox)(d, "OptionNumberTextBox").Enabled
                                     Click(d, "CloseButton")
                                   End Sub)
    Click(Window, "DisableOptionToolStripMenuItem")
    Assert.Equal("Enabled Options for SIM000001: -" & vbTab & "None installed", listed)
    Assert.False(canEnter)
  End Sub

  <Fact>
  Public Sub DisableAllOptionsAsksFirstAndThenSucceedsQuietly()
    Using boxes As New MessageBoxes(DialogResult.Yes)
      Click(Window, "DisableAllOptionsToolStripMenuItem")
      ' The test expects exactly one box, the confirmation. A successful uninstall shows nothing
      ' more.
      Assert.Equal(1, boxes.Shown.Count)
      Assert.StartsWith("Disable All Options: This will uninstall all options.", boxes.Shown(0))
    End Using
  End Sub

  <Fact>
  Public Sub LogControlShowsAndSetsTheLoggingStateAndFilter()
    mUnit.DebugLogState = False
    ' The dialog shows filter 4 as only DebugPrint checked. Checking Summary adds 1, so the test
    ' expects 4 + 1 = 5.
    mUnit.DebugLogFilter = 4US
    Dim shown As String = Nothing
    OnDialog(Of LogControlForm)(Sub(d)
                                  ' The values are read in this order: logging state, Summary,
                                  ' Status, DebugPrint.
                                  shown = String.Join(",", {"LogControlCheckBox", "LogFilterSummary", "LogFilterStatus", "LogFilterDebugPrint"}.Select(Function(n) Find(Of CheckBox)(d, n).Checked))
                                  Find(Of CheckBox)(d, "LogControlCheckBox").Checked = True
                                  Find(Of CheckBox)(d, "LogFilterSummary").Checked = True
                                  Click(d, "OK_Button")
                                End Sub)
    Click(Window, "LogControlToolStripMenuItem")
    Assert.Equal("False,False,False,True", shown)
    Assert.True(mUnit.DebugLogState)
    Assert.Equal(5US, mUnit.DebugLogFilter)
    mUnit.DebugLogState = False
  End Sub

  <Fact>
  Public Sub ReadLogSavesTheLoggedCommandsToAnAdlFile()
    Dim file As String = Path.Combine(Path.GetTempPath(), "LinkOptionsLogTests.adl")
    ' Filter 1 is the Summary filter. Each command logs one line under it, so 30 requests give 30
    ' lines.
    mUnit.DebugLogFilter = 1US
    mUnit.DebugLogClear()
    mUnit.DebugLogState = True
    For i As Integer = 1 To 30
      ' Each request makes the program query the unit's options once, and the unit logs that
      ' query.
      BlueAudioTests.Raise(Window, "OnCurrentEnabledOptionsRequested", New CurrentEnabledOptionsRequestedEventArgs())
    Next
    mUnit.DebugLogState = False
    Dim progress As String = Nothing
    OnDialog(Of LogControlForm)(Sub(d)
                                  ' What Read/Save Log asks for once the file is chosen.
                                  BlueAudioTests.Raise(Window, "OnLogControlRequested", New LogControlArgs With {.Cmd = LogControlArgs.LogControlCmd.GetLogCommand, .Filename = file})
                                  Dim bar As ProgressBar = Find(Of ProgressBar)(d, "DebugLogSavingProgressBar")
                                  ' The bar is read after the raise returns. The test expects it
                                  ' to be full, at value equals maximum equals log size.
                                  progress = bar.Value & "/" & bar.Maximum
                                  Click(d, "Cancel_Button")
                                End Sub)
    Click(Window, "LogControlToolStripMenuItem")
    Dim size As Integer = mUnit.GetDebugLogSize()
    Assert.True(size > 1000)
    Assert.Equal(size & "/" & size, progress)
    ' The file holds exactly the log's bytes, no more and no less.
    Assert.Equal(size, IO.File.ReadAllBytes(file).Length)
    Dim lines As String() = IO.File.ReadAllLines(file)
    Assert.Equal(30, lines.Length)
    Assert.All(lines, Sub(l) Assert.EndsWith(" SIM000001 GetEnabledOptions", l))
  End Sub

  <Fact>
  Public Sub ClearLogEmptiesTheLogAndShowsSizeZero()
    mUnit.DebugLogState = True
    mUnit.DebugLogFilter = 1US
    ' At least one command is logged, so the clear really has something to remove.
    BlueAudioTests.Raise(Window, "OnCurrentEnabledOptionsRequested", New CurrentEnabledOptionsRequestedEventArgs())
    mUnit.DebugLogState = False
    Assert.NotEqual(0US, mUnit.GetDebugLogSize())
    Dim size As String = Nothing
    OnDialog(Of LogControlForm)(Sub(d)
                                  Click(d, "ClearLog")
                                  ' Clicking ClearLog updates the size label, and the test expects
                                  ' it to read 0.
                                  size = Find(Of Label)(d, "DebugLogSizeLabel").Text
                                  Click(d, "Cancel_Button")
                                End Sub)
    Click(Window, "LogControlToolStripMenuItem")
    Assert.Equal("0", size)
    Assert.Equal(0US, mUnit.GetDebugLogSize())
  End Sub

End Class
