Imports System.Configuration
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml
Imports System.Xml.Serialization
Imports Rendalor.SELNOVAN
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio
Imports Rendalor.SELNOVAN.MT8855x.TestSet
Imports Xunit

''' <summary>
''' The session jobs: exit and the next start, the test sets on USB, preset, and the settings-file rules.
''' </summary>
Public Class SessionTests
  Implements IDisposable

  ''' <summary>
  ''' A fixed name in the temp folder, shared by every test here. xUnit builds a new instance for
  ''' each test and calls Dispose after it, so each test starts without the previous test's saved
  ''' file.
  ''' </summary>
  Private ReadOnly mFile As String = Path.Combine(Path.GetTempPath(), "SessionTests.sfm")
  ''' <summary>
  ''' One container for the whole class. Its active test set and that set's levels carry over from
  ''' one test to the next, so each test sets the levels it checks before checking them.
  ''' </summary>
  Private Shared ReadOnly Container As TestSetContainer = TestSetContainer.GetSingleInstance()

  Public Sub Dispose() Implements IDisposable.Dispose
    ' File.Delete does not throw when the file is missing, so a test that never saves still
    ' disposes cleanly.
    File.Delete(mFile)
  End Sub

  Private Shared Sub Click(ByVal window As Form, ByVal item As String)
    ' PerformClick runs the item's handler synchronously. Any message box that handler opens is a
    ' modal loop, so the MessageBoxes timer still ticks and answers it before this call returns.
    CType(Member(window, item), ToolStripItem).PerformClick()
  End Sub

  ''' <summary>What the Measurement Control window shows as the analogue output level.</summary>
  Private Shared Function OutputLevelShown(ByVal window As Form) As String
    ' Two hops through Member: first the embedded Measurement Control form, then its level label,
    ' whose text is the formatted value the user sees.
    Return CType(Member(Member(window, "mMeasurementControlForm"), "OutputLevelValueLabel"), Label).Text
  End Function

  ''' <summary>
  ''' Read, change, write back, so every other configuration field keeps its value. Each call also
  ''' sets the LCD contrast, to 5 unless a value is given.
  ''' </summary>
  Private Shared Sub SetLevels(ByVal testSet As MT8855, ByVal lineOutput As Single, Optional ByVal lcdContrast As Byte = 5)
    Dim config As MT8855.TestSetConfiguration = Nothing
    testSet.GetTestSetConfiguration(config)
    config.lineOutputLevel = lineOutput
    config.lcdContrast = lcdContrast
    testSet.SetTestSetConfiguration(config, Nothing)
  End Sub

  Private Shared Function Levels(ByVal testSet As MT8855) As MT8855.TestSetConfiguration
    ' The function's own return variable is handed to GetTestSetConfiguration, so whatever that
    ' call stores there is what Levels returns.
    testSet.GetTestSetConfiguration(Levels)
  End Function

  ''' <summary>The unit's whole configuration as text, to compare.</summary>
  Private Shared Function Settings(ByVal testSet As MT8855) As String
    Dim s As MT8855.InstrumentSettings = Nothing
    testSet.GetInstrumentConfiguration(s)
    Using w As New StringWriter()
      ' Serialising the whole settings object to XML lets two configurations be compared as one
      ' string, so a difference in any serialised field fails the comparison.
      Call New XmlSerializer(GetType(MT8855.InstrumentSettings)).Serialize(w, s)
      Return w.ToString()
    End Using
  End Function

  Private Shared Sub WithUnits(ByVal units As Integer, ByVal job As Action)
    ' May be Nothing when the variable is unset. Setting it back to Nothing in the Finally then
    ' removes the variable again.
    Dim before As String = Environment.GetEnvironmentVariable(MT8855.UnitsVariable)
    Environment.SetEnvironmentVariable(MT8855.UnitsVariable, units.ToString())
    Try
      job()
    Finally
      Environment.SetEnvironmentVariable(MT8855.UnitsVariable, before)
    End Try
  End Sub

  <Fact>
  Public Sub ExitAsksSavesTheSessionAndTheNextStartRestoresIt()
    ' The session file the exit writes. The Finally deletes it so later starts do not pick it up.
    Dim powerdown As String = Path.Combine(Application.StartupPath, "powerdown.sfm")
    ' My.Settings lives in the program's assembly, so it is reached by name through reflection.
    Dim mySettings As ApplicationSettingsBase = CType(GetType(Rendalor.SELNOVAN.MT8855x.BlueAudio.BlueAudio).Assembly.GetType("Rendalor.SELNOVAN.MT8855x.BlueAudio.My.MySettings").GetProperty("Default").GetValue(Nothing), ApplicationSettingsBase)
    ' Kept so the Finally can put the user's database setting back and save it.
    Dim dbFilename As Object = mySettings("dbFilename")
    Dim window As Form = BlueAudioTests.StartProgram()
    Try
      SetLevels(Container.ActiveTestSet, 0.25F)
      mySettings("dbFilename") = ""
      window.Show()
      ' The first answer is No: exactly one question appears and the window stays open. Only the
      ' second click, answered Yes, closes and disposes it.
      Using boxes As New MessageBoxes(DialogResult.No)
        Click(window, "ExitToolStripMenuItem")
        Assert.Equal("Exit: Are you sure you wish to exit BlueAudio?", boxes.Shown.Single())
        Assert.True(window.Visible)
        boxes.Answer = DialogResult.Yes
        Click(window, "ExitToolStripMenuItem")
      End Using
      Assert.True(window.IsDisposed)
      Assert.True(File.Exists(powerdown))
      Assert.Equal(Path.Combine(Application.StartupPath, "BlueAudio Database 1.bdb"), mySettings("dbFilename"))

      SetLevels(Container.ActiveTestSet, 1)
      ' This start passes preset:=False, and the check expects the saved 0.25 rather than the 1
      ' just written.
      window = BlueAudioTests.StartProgram(preset:=False)
      Assert.Equal(0.25F, Levels(Container.ActiveTestSet).lineOutputLevel)
      Assert.Equal("0.250 V RMS", OutputLevelShown(window))
    Finally
      File.Delete(powerdown)
      mySettings("dbFilename") = dbFilename
      mySettings.Save()
    End Try
  End Sub

  <Fact>
  Public Sub RescanFindsTheAttachedSetsAndTheStatusBarChoosesTheActiveOne()
    Dim window As Form = BlueAudioTests.StartProgram()
    ' With two simulated units on the bus, the serials run SIM000001 and SIM000002, in that order
    ' in the drop-down.
    WithUnits(2, Sub()
                   Using boxes As New MessageBoxes(DialogResult.OK)
                     Click(window, "LookForTestSetsToolStripMenuItem")
                     Assert.Equal("Rescan USB bus for MT8855A Bluetooth Audio Test Sets: Rescan complete, found 2 test sets.", boxes.Shown.Single())
                   End Using
                   Dim list As ToolStripDropDownButton = CType(Member(window, "ActiveTestSetIdStatusDropDownList"), ToolStripDropDownButton)
                   Assert.Equal({"MT8855A: SIM000001", "MT8855A: SIM000002"}, list.DropDownItems.Cast(Of ToolStripItem)().Select(Function(i) i.Text))

                   ' The second set gets a level of its own, set behind the program's back.
                   SetLevels(Container.ActiveTestSet, 0.25F)
                   ' These level changes go straight through the container, so the program's
                   ' window is not told about them. SIM000002 ends at 1.5 while SIM000001 is
                   ' active again.
                   Container.ChangeActiveTestSet("SIM000002")
                   SetLevels(Container.ActiveTestSet, 1.5F)
                   Container.ChangeActiveTestSet("SIM000001")
                   ' Choosing the second entry must switch the container, relabel the button and
                   ' refresh the level display from the unit. For example, 1.5 is shown with three
                   ' decimals as "1.500 V RMS".
                   list.DropDownItems(1).PerformClick()
                   Assert.Equal("SIM000002", Container.ActiveTestSet.Serial)
                   Assert.Equal("MT8855A: SIM000002", list.Text)
                   Assert.Equal("1.500 V RMS", OutputLevelShown(window))
                 End Sub)
  End Sub

  <Fact>
  Public Sub WithNoSetAttachedTheStartAndARescanSayNoneWasFound()
    WithUnits(0, Sub()
                   Using boxes As New MessageBoxes(DialogResult.OK)
                     ' The program is started inside the Using, because starting it already raises
                     ' message boxes. The expected list is checked in order: two "No Test Sets
                     ' found" boxes, then the rescan result.
                     Dim window As Form = BlueAudioTests.StartProgram()
                     Click(window, "LookForTestSetsToolStripMenuItem")
                     Assert.Equal({"Active Test Set: No Test Sets found.", "Active Test Set: No Test Sets found.",
                                   "Rescan USB bus for MT8855A Bluetooth Audio Test Sets: Rescan complete, found 0 test sets."}, boxes.Shown)
                   End Using
                   ' With no unit present the active set reports "N/A" as its serial.
                   Assert.Equal("N/A", Container.ActiveTestSet.Serial)
                 End Sub)
  End Sub

  <Fact>
  Public Sub PresetAsksAndASavedFileBringsTheWholeConfigurationBack()
    Dim window As Form = BlueAudioTests.StartProgram()
    Dim testSet As MT8855 = Container.ActiveTestSet
    ' A contrast of 8 and a level of 0.25 make the saved configuration differ from the values a
    ' fresh unit reports.
    SetLevels(testSet, 0.25F, 8)
    Dim saved As String = Settings(testSet)
    BlueAudioTests.Raise(window, "OnFileSaveRequested", New FileAccessRequestedEventArgs(mFile))

    ' Answered No, the preset leaves the configuration exactly as saved. Answered Yes, it matches
    ' a newly built MT8855, and both clicks asked the same question.
    Using boxes As New MessageBoxes(DialogResult.No)
      Click(window, "PresetInstrumentToolStripMenuItem")
      Assert.Equal(saved, Settings(testSet))
      boxes.Answer = DialogResult.Yes
      Click(window, "PresetInstrumentToolStripMenuItem")
      Assert.Equal(2, boxes.Shown.Count)
      Assert.All(boxes.Shown, Sub(shown) Assert.EndsWith("Do you wish to Preset?", shown))
    End Using
    Assert.Equal(Settings(New MT8855()), Settings(testSet))

    ' Loading the file saved before the preset brings the whole serialised configuration back.
    BlueAudioTests.Raise(window, "OnFileLoadRequested", New FileAccessRequestedEventArgs(mFile))
    Assert.Equal(saved, Settings(testSet))
  End Sub

  <Fact>
  Public Sub AFileWithAnOutOfRangeValueLoadsTheRestAndNamesTheBadOne()
    Dim window As Form = BlueAudioTests.StartProgram()
    Dim testSet As MT8855 = Container.ActiveTestSet
    ' SetLevels also writes contrast 5 here, so a contrast of 8 after loading can only have come
    ' from the edited file.
    SetLevels(testSet, 0.5F)
    BlueAudioTests.Raise(window, "OnFileSaveRequested", New FileAccessRequestedEventArgs(mFile))
    Dim doc As New XmlDocument()
    doc.Load(mFile)
    ' The level 5 is outside the allowed range. The load must report it once and keep the set's
    ' 0.5, while still applying the valid contrast of 8.
    doc.SelectSingleNode("//lineOutputLevel").InnerText = "5"
    doc.SelectSingleNode("//lcdContrast").InnerText = "8"
    doc.Save(mFile)

    Using boxes As New MessageBoxes(DialogResult.OK)
      BlueAudioTests.Raise(window, "OnFileLoadRequested", New FileAccessRequestedEventArgs(mFile))
      Assert.StartsWith("Invalid Settings: The Signal Level must be in the range:", boxes.Shown.Single())
    End Using
    Assert.Equal(0.5F, Levels(testSet).lineOutputLevel)
    Assert.Equal(8, Levels(testSet).lcdContrast)
  End Sub

  <Fact>
  Public Sub AnOlderSettingsFileIsLoadedOnlyWhenTheUserAgrees()
    Dim window As Form = BlueAudioTests.StartProgram()
    Dim testSet As MT8855 = Container.ActiveTestSet
    SetLevels(testSet, 0.25F)
    BlueAudioTests.Raise(window, "OnFileSaveRequested", New FileAccessRequestedEventArgs(mFile))
    Dim doc As New XmlDocument()
    doc.Load(mFile)
    ' Without the version attribute the file counts as an older settings file, so loading it asks
    ' first.
    doc.DocumentElement.RemoveAttribute("version")
    doc.Save(mFile)
    ' Changing the level to 1 after saving makes it visible whether the load happened: it stays
    ' 1.0 after No and becomes 0.25 after Yes.
    SetLevels(testSet, 1)

    Using boxes As New MessageBoxes(DialogResult.No)
      BlueAudioTests.Raise(window, "OnFileLoadRequested", New FileAccessRequestedEventArgs(mFile))
      Assert.Equal(1.0F, Levels(testSet).lineOutputLevel)
      boxes.Answer = DialogResult.Yes
      BlueAudioTests.Raise(window, "OnFileLoadRequested", New FileAccessRequestedEventArgs(mFile))
      Assert.Equal(2, boxes.Shown.Count)
      Assert.All(boxes.Shown, Sub(shown) Assert.StartsWith("Older Settings Version: ", shown))
    End Using
    Assert.Equal(0.25F, Levels(testSet).lineOutputLevel)
  End Sub

End Class
