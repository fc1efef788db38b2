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

  ''' <summary>
  ''' Starts the program as Sub Main does; unless told to keep the session it starts from, its test set is then preset,
  ''' whatever the tests before left on it.
  ''' </summary>
  Friend Shared Function StartProgram(Optional ByVal preset As Boolean = True) As Form
    ' One program at a time, as in a process of its own: the container's events no longer reach the programs earlier
    ' tests started (a closed one would throw before the new one is called; under Mono their wait windows would race).
    For Each handlers As FieldInfo In GetType(TestSetContainer).GetFields(Flags)
      If GetType([Delegate]).IsAssignableFrom(handlers.FieldType) Then handlers.SetValue(TestSetContainer.GetSingleInstance(), Nothing)
    Next
    ' The units are opened again on this test's thread, whose message loop their events are posted to (as Application.Run
    ' would have it; a window closed by an earlier test can leave the thread without that context).
    If Not TypeOf Threading.SynchronizationContext.Current Is WindowsFormsSynchronizationContext Then
      Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
    End If
    TestSetContainer.GetSingleInstance().RemoveAll()
    Dim program As New Rendalor.SELNOVAN.MT8855x.BlueAudio.BlueAudio("Tests")
    Dim ui As UserInterface = CType(GetType(Rendalor.SELNOVAN.MT8855x.BlueAudio.BlueAudio).GetField("mUserInterface", Flags).GetValue(program), UserInterface)
    Dim window As Form = ui.MainForm
    ' What the main window's Load does: look for the attached test sets.
    Raise(window, "OnCheckForTestSets")
    If preset AndAlso TestSetContainer.GetSingleInstance().ActiveTestSet.TestSetConnected Then
      TestSetContainer.GetSingleInstance().ActiveTestSet.Preset()
      Raise(window, "OnCheckForTestSets")
    End If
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

''' <summary>
''' What the tests share to reach into the program's windows and to let its events arrive.
''' </summary>
Friend Module ProgramAccess

  '''<summary>A field, or a control the designer declared (a property), of obj.</summary>
  Friend Function Member(ByVal obj As Object, ByVal name As String) As Object
    Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly
    Dim t As Type = obj.GetType()
    Do
      Dim p As PropertyInfo = t.GetProperty(name, Flags)
      If p IsNot Nothing Then Return p.GetValue(obj)
      Dim f As FieldInfo = t.GetField(name, Flags)
      If f IsNot Nothing Then Return f.GetValue(obj)
      t = t.BaseType
    Loop
  End Function

  ''' <summary>Clicks a control or menu item of owner, as the user does.</summary>
  Friend Sub Click(ByVal owner As Object, ByVal name As String)
    Dim target As Object = If(TypeOf owner Is Control AndAlso CType(owner, Control).Controls.Find(name, True).Length > 0,
                              CType(owner, Control).Controls.Find(name, True)(0), Member(owner, name))
    target.GetType().GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {GetType(EventArgs)}, Nothing).Invoke(target, {EventArgs.Empty})
  End Sub

  ''' <summary>Runs act on the dialog of type T once the program has it open (modal).</summary>
  Friend Sub OnDialog(Of T As Form)(ByVal act As Action(Of T))
    Dim timer As New Timer With {.Interval = 100}
    AddHandler timer.Tick, Sub()
                             Dim dialog As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
                             If dialog Is Nothing Then Return
                             timer.Dispose()
                             act(dialog)
                           End Sub
    timer.Start()
  End Sub

  '''<summary>Pumps the UI thread until condition holds or seconds pass; returns the condition.</summary>
  Friend Function Wait(ByVal condition As Func(Of Boolean), ByVal seconds As Double) As Boolean
    Dim until As Date = Date.UtcNow.AddSeconds(seconds)
    Do Until condition() OrElse Date.UtcNow > until
      Application.DoEvents()
      Threading.Thread.Sleep(20)
    Loop
    Return condition()
  End Function

End Module
