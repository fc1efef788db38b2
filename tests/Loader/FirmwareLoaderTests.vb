Imports System.Collections.ObjectModel
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.ApplicationServices
Imports Rendalor.SELNOVAN.MT8855x.TestSet
Imports Xunit

Public Class FirmwareLoaderTests

  Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

  Private Shared Function Field(Of T)(ByVal form As MainForm, ByVal name As String) As T
    Return CType(GetType(MainForm).GetField(name, Flags).GetValue(form), T)
  End Function

  Private Shared Function Update(ByVal version As String, ByVal arm As String, ByVal radio As String) As String
    Dim file As String = Path.Combine(Path.GetTempPath(), "FirmwareLoaderTests-" & version & ".afu")
    IO.File.WriteAllLines(file, {"MT8855 FIRMWARE UPDATE", "Model=MT8855A", "Version=" & version, "Arm=" & arm, "Radio=" & radio})
    Return file
  End Function

  ''' <summary>Started with THREAD, the loader flashes the units on thread-pool threads at the same time.</summary>
  <Theory>
  <InlineData(False)>
  <InlineData(True)>
  Public Sub LoadFlashesEverySelectedUnitToFinishedAndTheNewVersion(ByVal threaded As Boolean)
    Dim units As String = Environment.GetEnvironmentVariable(MT8855.UnitsVariable)
    Environment.SetEnvironmentVariable(MT8855.UnitsVariable, "3")
    Dim serials As String() = {"SIM000001", "SIM000002", "SIM000003"}
    Dim unit As New MT8855(serials(0))
    Dim restore As String = Update(unit.SystemVersion, unit.ArmVersion, unit.BTVersion)
    Dim form As New MainForm()
    ' The loader's command line, as My.Application reads it.
    Dim app As ConsoleApplicationBase = GetType(MainForm).Assembly.GetType("My.MyProject").GetProperty("Application", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
    Dim commandLine As PropertyInfo = GetType(ConsoleApplicationBase).GetProperty("InternalCommandLine", Flags)
    commandLine.SetValue(app, New ReadOnlyCollection(Of String)(If(threaded, {"THREAD"}, New String() {})))
    Try
      form.Show()
      ' What Browse does once a file is picked: read its version and select the units that differ.
      form.Controls.Find("FilePathTextBox", True)(0).Text = Update("3.9.0", "1.9.0", "25.0")
      GetType(MainForm).GetMethod("GetUpdateFileSysVersion", Flags).Invoke(form, Nothing)
      GetType(MainForm).GetMethod("AutoCheckUnits", Flags).Invoke(form, Nothing)
      Dim boxes As Dictionary(Of String, CheckBox) = Field(Of Dictionary(Of String, CheckBox))(form, "mCheckBox")
      Assert.Equal(serials, boxes.Keys.ToArray())
      Assert.True(boxes.Values.All(Function(b) b.Checked))

      Dim finished As New List(Of String)
      For Each status As KeyValuePair(Of String, Label) In Field(Of Dictionary(Of String, Label))(form, "mStatus")
        Dim serial As String = status.Key
        AddHandler status.Value.TextChanged, Sub(s, e) If CType(s, Label).Text = "Finished" Then finished.Add(serial)
      Next
      ' A unit's thread that dies leaves the load waiting for ever; Mono lets this tick's exception out of the wait.
      Using deadline As New Timer With {.Interval = 60000, .Enabled = True}
        AddHandler deadline.Tick, Sub() Throw New TimeoutException("The load did not finish.")
        CType(form.Controls.Find("LoadButton", True)(0), Button).PerformClick()
      End Using

      Assert.Equal(serials, finished.OrderBy(Function(s) s).ToArray())
      Assert.False(Field(Of Boolean)(form, "LoadError"))
      ' After the restart wait the loader lists the units again, now with the file's version.
      Assert.True(Field(Of Dictionary(Of String, CheckBox))(form, "mCheckBox").Values.All(Function(b) b.Text.EndsWith(": 3.9.0")))
      For Each serial As String In serials
        Assert.Equal("3.9.0", New MT8855(serial).SystemVersion)
      Next
    Finally
      form.Dispose()
      commandLine.SetValue(app, Nothing)
      For Each serial As String In serials
        Call New MT8855(serial).BootLoad(restore)
      Next
      Environment.SetEnvironmentVariable(MT8855.UnitsVariable, units)
    End Try
  End Sub

End Class
