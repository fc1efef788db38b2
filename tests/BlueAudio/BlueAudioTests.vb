Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Rendalor.SELNOVAN
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio
Imports Rendalor.SELNOVAN.MT8855x.TestSet
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives BlueAudio as its main window does: the window's own event raisers reach the program's handlers.
''' </summary>
Public Class BlueAudioTests

  Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

  Friend Shared Function StartProgram() As Form
    Dim program As New Rendalor.SELNOVAN.MT8855x.BlueAudio.BlueAudio("Tests")
    Dim ui As UserInterface = CType(GetType(Rendalor.SELNOVAN.MT8855x.BlueAudio.BlueAudio).GetField("mUserInterface", Flags).GetValue(program), UserInterface)
    Dim window As Form = ui.MainForm
    ' What the main window's Load does: look for the attached test sets.
    Raise(window, "OnCheckForTestSets")
    Return window
  End Function

  Friend Shared Sub Raise(ByVal window As Form, ByVal raiser As String, ByVal ParamArray args As Object())
    window.GetType().GetMethod(raiser, Flags).Invoke(window, args)
  End Sub

  <Fact>
  Public Sub StartsWithTheSimulatedSetAndASettingsFileBringsTheSettingBack()
    Dim window As Form = StartProgram()
    Dim testSet As MT8855 = TestSetContainer.GetSingleInstance().ActiveTestSet
    Assert.Equal("SIM000001", testSet.Serial)

    Dim file As String = Path.Combine(Path.GetTempPath(), "BlueAudioTests.sfm")
    Dim saved, changed, loaded As MT8855.TestSetConfiguration
    testSet.GetTestSetConfiguration(saved)
    Raise(window, "OnFileSaveRequested", New FileAccessRequestedEventArgs(file))
    Assert.True(IO.File.Exists(file))

    changed = saved
    changed.lineOutputLevel = saved.lineOutputLevel / 2
    testSet.SetTestSetConfiguration(changed, Nothing)
    testSet.GetTestSetConfiguration(loaded)
    Assert.NotEqual(saved.lineOutputLevel, loaded.lineOutputLevel)

    Raise(window, "OnFileLoadRequested", New FileAccessRequestedEventArgs(file))
    testSet.GetTestSetConfiguration(loaded)
    Assert.Equal(saved.lineOutputLevel, loaded.lineOutputLevel)
  End Sub

End Class
