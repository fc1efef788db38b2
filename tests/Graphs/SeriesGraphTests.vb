Imports System.Drawing
Imports System.IO
Imports Rendalor.SELNOVAN.Graphs
Imports Xunit

Public Class SeriesGraphTests

  ''' <summary>
  ''' Saves the graph as an image and scans every pixel, collecting the y of each exact colour match
  ''' in one column, or in all columns when column is negative. Across all columns a row can appear
  ''' more than once.
  ''' </summary>
  Private Shared Function ColourRows(ByVal graph As SeriesGraph, ByVal colour As Color, ByVal column As Integer) As List(Of Integer)
    Dim file As String = Path.GetTempFileName()
    graph.SaveImage(file)
    Dim rows As New List(Of Integer)
    ' The Bitmap is disposed before the delete, because GDI+ keeps the source file locked while
    ' the bitmap is open.
    Using bmp As New Bitmap(file)
      For x As Integer = 0 To bmp.Width - 1
        For y As Integer = 0 To bmp.Height - 1
          If (column < 0 OrElse x = column) AndAlso bmp.GetPixel(x, y).ToArgb() = colour.ToArgb() Then rows.Add(y)
        Next
      Next
    End Using
    IO.File.Delete(file)
    Return rows
  End Function

  <Fact>
  Public Sub SaveImageDrawsEachSeriesWhereItsPointsFall()
    ' The ivory background matches neither series colour, so only drawn lines count.
    Dim graph As New SeriesGraph With {.Size = New Size(400, 300), .BackColor = Color.Ivory}
    graph.X_Axis = New Axis("Frequency", 0, 100, 10)
    ' The start is 20 and the step negative, so the axis runs downward from 20 to -20.
    graph.Y_Axis = New Axis("Level", 20, -20, -5)
    Dim high As New Series(Color.Red, 1, "High") With {.DisplayDetails = True, .Points = {New PointF(0, 10), New PointF(100, 10)}}
    Dim low As New Series(Color.Blue, 1, "Low") With {.DisplayDetails = True, .Points = {New PointF(0, -10), New PointF(100, -10)}}
    graph.DataSeries.Add(high)
    graph.DataSeries.Add(low)
    graph.Markers.Add(New Marker With {.Name = "A", .Position = 30, .Colour = Color.Green})
    graph.Markers.Add(New Marker With {.Name = "B", .Position = 70})
    graph.ShowDeltaMarkerValues = True
    graph.Labels.Add(New Label("Reference", Enums.Locations.BottomLeft))
    graph.Labels.Add(New Label("Averaging", Enums.Locations.BottomRight))

    ' Y runs 20 at the top to -20 at the bottom: 10 lies in the upper half, -10 in the lower.
    Dim red As List(Of Integer) = ColourRows(graph, Color.Red, 200)
    Dim blue As List(Of Integer) = ColourRows(graph, Color.Blue, 200)
    Assert.NotEmpty(red)
    Assert.NotEmpty(blue)
    ' 150 is half the 300-pixel height. Red at +10 must lie above it and blue at -10 below.
    Assert.True(red.Max() < 150 AndAlso blue.Min() > 150)

    graph.DataSeries.Clear()
    ' After clearing the series, no pure red or blue pixel may remain anywhere, even with the
    ' markers and labels still drawn.
    Assert.Empty(ColourRows(graph, Color.Red, -1))
    Assert.Empty(ColourRows(graph, Color.Blue, -1))
  End Sub

End Class
