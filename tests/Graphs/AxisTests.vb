Imports Rendalor.SELNOVAN.Graphs
Imports Xunit

''' <summary>
''' The third argument of each Assert.Equal is the number of decimal places compared.
''' </summary>
Public Class AxisTests

  <Fact>
  Public Sub StepSizeSnapsToOneTwoFiveTimesAPowerOfTen()
    ' The expected steps match the range over the count, rounded up to 1, 2 or 5 times a power of
    ' ten: 100/7 ≈ 14.3 gives 20, 100/3 ≈ 33.3 gives 50, and 100/10 gives 10 exactly.
    Assert.Equal(20.0, GraphFunctions.CalcStepSize(100, 7), 9)
    Assert.Equal(50.0, GraphFunctions.CalcStepSize(100, 3), 9)
    Assert.Equal(10.0, GraphFunctions.CalcStepSize(100, 10), 9)
  End Sub

  <Fact>
  Public Sub SmallerTickIsAFinerSubdivision()
    ' Each major step maps to a finer tick: 10 to 2, 20 to 5, 50 to 10.
    Assert.Equal(2.0, GraphFunctions.GetSmallerTick(10), 9)
    Assert.Equal(5.0, GraphFunctions.GetSmallerTick(20), 9)
    Assert.Equal(10.0, GraphFunctions.GetSmallerTick(50), 9)
  End Sub

  <Fact>
  Public Sub LengthFollowsStartAndFinish()
    Dim axis As New Axis("Level", 0, 80, 10)
    axis.Finish = 60
    Assert.Equal(axis.Finish - axis.Start, axis.Length, 9)
    ' The " (kHz)" suffix is not among the constructor's arguments, so FullName adds it itself.
    Assert.Equal("Level (kHz)", axis.FullName)
  End Sub

End Class
