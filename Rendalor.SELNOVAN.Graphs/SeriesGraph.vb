Imports System
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Windows.Forms

''' <summary>
''' Draws the data series against an X and a Y axis, with markers, labels and an optional key.
''' A Y axis built from top to bottom (Start above Finish) and one built upwards both draw
''' larger values higher. Markers sit at an X value; MoveModeUserDefined markers are only moved by
''' the program, _xy markers also mark the Y value of the trace.
''' </summary>
Public Class SeriesGraph
  Inherits UserControl

  ''' <summary>
  ''' Start and Finish set the visible range of each axis. A zoom rewrites them through SetRange,
  ''' and a double click calls DefaultScale on them.
  ''' </summary>
  Public Property X_Axis() As Axis = New Axis()
  Public Property Y_Axis() As Axis = New Axis()
  ''' <summary>
  ''' Hidden series are not drawn. Every visible series with DisplayDetails gets a readout entry and
  ''' a key row, and the first such series also drives the _xy lines and SnapToPoint.
  ''' </summary>
  Public Property DataSeries() As List(Of Series) = New List(Of Series)
  ''' <summary>
  ''' Markers are drawn and read out in list order, and the delta readout uses only the first two of
  ''' them.
  ''' </summary>
  Public Property Markers() As List(Of Marker) = New List(Of Marker)
  Public Property Labels() As List(Of Label) = New List(Of Label)

  ''' <summary>
  ''' Turns off drag-to-zoom and the double-click reset, but marker dragging still works.
  ''' </summary>
  Public Property AllowZoom() As Boolean = True
  Public Property DisplayKey() As Boolean = True
  ''' <summary>
  ''' When set, a zoom box never puts the x value taken from its left edge below 0.
  ''' </summary>
  Public Property LimitXScaleToZero() As Boolean = False
  ''' <summary>
  ''' When set, a grid line at exactly 0 is drawn in dark grey instead of light grey.
  ''' </summary>
  Public Property MarkDarkAxis() As Boolean = False
  Public Property ShowDeltaMarkerValues() As Boolean = False
  Public Property ShowPoints() As Boolean = False
  Public Property UseMultiLineMarkerValues() As Boolean = False
  Public Property DeltaMarkerLabel() As String = "Delta: "
  Public Property DeltaMarkerXAxisUnits() As String = ""
  Public Property DeltaMarkerYAxisUnits() As String = ""
  Public Property FontGraticle() As Font = New Font("Arial", 8)
  Public Property FontMarkerReadout() As Font = New Font("Arial", 8)

  ' The plot area of the last drawing, in the units of the Graphics it was drawn on.
  Dim mPlot As RectangleF
  ''' <summary>
  ''' Set when a left press lands near a movable marker and cleared on mouse up. While it is set,
  ''' mouse moves move the marker instead of zooming.
  ''' </summary>
  Dim mDragMarker As Marker
  Dim mZoomStart As Point
  Dim mZooming As Boolean
  ''' <summary>
  ''' Rectangle.Empty means no zoom box is being drawn. Otherwise OnPaint draws it dashed, in
  ''' control pixels.
  ''' </summary>
  Dim mZoomRect As Rectangle = Rectangle.Empty
  ''' <summary>
  ''' The lowest y reached by any readout block in the last drawing. The key starts 4 units below
  ''' it.
  ''' </summary>
  Dim mReadoutBottom As Single

  Public Sub New()
    ' UserPaint and AllPaintingInWmPaint leave all painting, background included, to OnPaint.
    ' ResizeRedraw is needed because the plot rectangle depends on the size.
    SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
  End Sub

#Region " Scaling "

  ' Fraction of the way from Start to Finish; NaN for values a logarithmic axis cannot show.
  Private Function Fraction(ByVal a As Axis, ByVal v As Double) As Double
    ' Log example: Start 10, Finish 1000 and v = 100 give log(10) / log(100) = 0.5. The NaN for
    ' non-positive v makes the series loop drop that point.
    If IsLog(a) Then
      If v <= 0 Then Return Double.NaN
      Return Math.Log(v / a.Start) / Math.Log(a.Finish / a.Start)
    End If
    ' Linear example: Start 0, Finish 50 and v = 10 give 0.2.
    Return (v - a.Start) / (a.Finish - a.Start)
  End Function

  Private Function FromFraction(ByVal a As Axis, ByVal f As Double) As Double
    ' Inverse of Fraction. With Start 10, Finish 1000 and f = 0.5 it gives 10 * 100 ^ 0.5 = 100.
    If IsLog(a) Then Return a.Start * (a.Finish / a.Start) ^ f
    Return a.Start + f * (a.Finish - a.Start)
  End Function

  Private Function IsLog(ByVal a As Axis) As Boolean
    ' A logarithmic axis with a zero or negative end falls back to linear mapping.
    Return a.Scale = Axis.ScaleType.Logarithmic AndAlso a.Start > 0 AndAlso a.Finish > 0
  End Function

  ' Y fractions counted from the top of the plot.
  Private Function YDown(ByVal f As Double) As Double
    ' Example: Start 0, Finish 100, y = 25 gives f = 0.25 and 0.75 from the top. Start 100, Finish
    ' 0 gives f = 0.75 directly, so both place 25 at the same height.
    If Y_Axis.Start <= Y_Axis.Finish Then Return 1 - f
    Return f
  End Function

  Private Function PixelX(ByVal x As Double) As Single
    ' Clamping to plus or minus 100000 keeps far off-scale values at drawable coordinates, and the
    ' plot clip then cuts the lines.
    Return CSng(Math.Max(-100000.0, Math.Min(100000.0, mPlot.Left + Fraction(X_Axis, x) * mPlot.Width)))
  End Function

  Private Function PixelY(ByVal y As Double) As Single
    Return CSng(Math.Max(-100000.0, Math.Min(100000.0, mPlot.Top + YDown(Fraction(Y_Axis, y)) * mPlot.Height)))
  End Function

  ' Grid values: the Tick steps (made coarser with GetLargerTick where they would crowd), or
  ' 1 to 9 per decade on a logarithmic axis.
  Private Function GridValues(ByVal a As Axis, ByVal pixels As Single) As List(Of Double)
    Dim result As New List(Of Double)
    Dim lo As Double = Math.Min(a.Start, a.Finish)
    Dim hi As Double = Math.Max(a.Start, a.Finish)
    ' A zero-width range gives no grid at all.
    If hi <= lo Then Return result
    If IsLog(a) Then
      ' Example: lo 2 and hi 300 scan the decades 0 to 3 and keep 2 to 9, 10 to 90 and 100 to 300.
      ' The small relative tolerance keeps the end values despite rounding.
      For d As Integer = CInt(Math.Floor(Math.Log10(lo))) To CInt(Math.Ceiling(Math.Log10(hi)))
        For m As Integer = 1 To 9
          Dim v As Double = m * 10 ^ d
          If v >= lo * 0.999999 AndAlso v <= hi * 1.000001 Then result.Add(v)
        Next
      Next
      Return result
    End If
    ' The sign of Tick is ignored, because SetRange stores a negative tick for axes running
    ' downwards.
    Dim stepValue As Double = Math.Abs(a.Tick)
    If stepValue <= 0 Then stepValue = CalcStepSize(hi - lo, 10)
    For i As Integer = 1 To 20
      ' Coarsens the step until there are at most max(2, pixels / 15) steps, about one line per 15
      ' px, with at most 20 tries. For example, span 100 with tick 1 on 300 px allows 20 steps, so
      ' it is coarsened.
      If (hi - lo) / stepValue <= Math.Max(2, pixels / 15) Then Exit For
      stepValue = GetLargerTick(stepValue)
    Next
    ' k runs from the first multiple at or above lo to the last at or below hi. With lo 0.3, hi
    ' 2.1 and step 0.5 this gives 0.5, 1, 1.5 and 2. Rounding to 9 places removes floating-point
    ' noise.
    For k As Double = Math.Ceiling(lo / stepValue - 0.000001) To Math.Floor(hi / stepValue + 0.000001)
      result.Add(Math.Round(k * stepValue, 9))
    Next
    Return result
  End Function

  Private Function AxisLabels(ByVal a As Axis, ByVal grid As List(Of Double)) As List(Of Double)
    ' Manual labels come from LabelCollection as they are, even off the grid. The drawing loop
    ' later skips any outside the range.
    If Not a.AutoLabel Then
      If a.LabelCollection Is Nothing Then Return New List(Of Double)
      Return New List(Of Double)(a.LabelCollection)
    End If
    If Not IsLog(a) Then Return grid
    ' On a log axis only leading digits 1, 2 and 5 are labelled, for example 1, 2, 5, 10, 20, 50.
    ' The 1e-6 keeps a value whose log lands just under an integer in its own decade.
    Return grid.FindAll(Function(v) Array.IndexOf(New Integer() {1, 2, 5}, CInt(v / 10 ^ Math.Floor(Math.Log10(v) + 0.000001))) >= 0)
  End Function

  Private Shared Function Fmt(ByVal v As Double) As String
    ' Up to four decimals, with no trailing zeros: 2.50 gives "2.5" and 0.123456 gives "0.1235".
    Return Math.Round(v, 6).ToString("0.####")
  End Function

#End Region

#Region " Drawing "

  Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
    DrawGraph(e.Graphics, ClientSize)
    ' Drawn after the graph so the zoom box sits on top.
    If Not mZoomRect.IsEmpty Then
      Using p As New Pen(ForeColor) With {.DashStyle = Drawing2D.DashStyle.Dash}
        e.Graphics.DrawRectangle(p, mZoomRect)
      End Using
    End If
  End Sub

  ''' <summary>
  ''' Draws the whole graph onto g within a rectangle of the given size at its origin; used for
  ''' the screen, SaveImage and Print.
  ''' </summary>
  Private Sub DrawGraph(ByVal g As Graphics, ByVal size As Size)
    Using back As New SolidBrush(BackColor)
      g.FillRectangle(back, 0, 0, size.Width, size.Height)
    End Using
    Dim fh As Single = FontGraticle.GetHeight(g)
    ' The left margin fits the width of "-000.00" in the graticule font. Example: size 400x300, fh
    ' 12, left 46 and an axis font height of 14 give a plot of (46, 24, 330, 244).
    Dim left As Single = g.MeasureString("-000.00", FontGraticle).Width + 6
    mPlot = New RectangleF(left, fh * 2, size.Width - left - fh * 2, size.Height - fh * 3 - X_Axis.AxisFont.GetHeight(g) - 6)
    ' On a surface too small for a plot only the background is drawn. mPlot still keeps the small
    ' rectangle for the mouse code.
    If mPlot.Width < 10 OrElse mPlot.Height < 10 Then Return

    Dim textBrush As New SolidBrush(ForeColor)
    Dim gridPen As New Pen(Color.FromArgb(200, 200, 200))
    Dim darkPen As New Pen(Color.DimGray)
    Dim centre As New StringFormat With {.Alignment = StringAlignment.Center}
    Dim rightAlign As New StringFormat With {.Alignment = StringAlignment.Far, .LineAlignment = StringAlignment.Center}

    ' Graticule and axis labels.
    Dim xGrid As List(Of Double) = GridValues(X_Axis, mPlot.Width)
    ' The plot width is passed as the pixel count, so grid density follows the control's size.
    For Each v As Double In xGrid
      g.DrawLine(If(MarkDarkAxis AndAlso v = 0, darkPen, gridPen), PixelX(v), mPlot.Top, PixelX(v), mPlot.Bottom)
    Next
    For Each v As Double In AxisLabels(X_Axis, xGrid)
      ' The small tolerance still lets labels at the exact ends of the axis be drawn.
      If Fraction(X_Axis, v) >= -0.000001 AndAlso Fraction(X_Axis, v) <= 1.000001 Then g.DrawString(Fmt(v), FontGraticle, textBrush, PixelX(v), mPlot.Bottom + 3, centre)
    Next
    Dim yGrid As List(Of Double) = GridValues(Y_Axis, mPlot.Height)
    For Each v As Double In yGrid
      g.DrawLine(If(MarkDarkAxis AndAlso v = 0, darkPen, gridPen), mPlot.Left, PixelY(v), mPlot.Right, PixelY(v))
    Next
    For Each v As Double In AxisLabels(Y_Axis, yGrid)
      If Fraction(Y_Axis, v) >= -0.000001 AndAlso Fraction(Y_Axis, v) <= 1.000001 Then g.DrawString(Fmt(v), FontGraticle, textBrush, mPlot.Left - 3, PixelY(v), rightAlign)
    Next
    g.DrawRectangle(darkPen, mPlot.Left, mPlot.Top, mPlot.Width, mPlot.Height)
    g.DrawString(X_Axis.FullName, X_Axis.AxisFont, textBrush, mPlot.Left + mPlot.Width / 2, mPlot.Bottom + fh + 6, centre)
    g.DrawString(Y_Axis.FullName, Y_Axis.AxisFont, textBrush, 2, 2)

    ' Series, markers and key are clipped to the plot. The clip is restored before the labels, so
    ' labels may lie anywhere.
    Dim oldClip As Region = g.Clip
    g.SetClip(mPlot)

    ' Series.
    For Each s As Series In DataSeries
      If Not s.Visible Then Continue For
      Dim pts As New List(Of PointF)
      For Each p As PointF In s.Points
        ' Points that cannot be mapped are skipped, so the line joins their neighbours instead of
        ' breaking.
        If Not Double.IsNaN(Fraction(X_Axis, p.X)) AndAlso Not Double.IsNaN(Fraction(Y_Axis, p.Y)) Then pts.Add(New PointF(PixelX(p.X), PixelY(p.Y)))
      Next
      Using pen As New Pen(s.Col), brush As New SolidBrush(s.Col)
        ' DrawLines needs at least two points, so a single point shows only as a ShowPoints
        ' square.
        If pts.Count > 1 Then g.DrawLines(pen, pts.ToArray())
        If ShowPoints Then
          For Each p As PointF In pts
            g.FillRectangle(brush, p.X - 2, p.Y - 2, 4, 4)
          Next
        End If
      End Using
    Next

    ' Markers and their readouts.
    Dim details As List(Of Series) = DataSeries.FindAll(Function(s) s.Visible AndAlso s.DisplayDetails)
    ' Readout blocks run left to right along the top of the plot, each starting after the previous
    ' one's width plus 8.
    Dim readoutX As Single = mPlot.Left + 4
    mReadoutBottom = mPlot.Top
    For Each m As Marker In Markers
      Using pen As New Pen(m.Colour), brush As New SolidBrush(m.Colour)
        Dim x As Single = PixelX(m.Position)
        g.DrawLine(pen, x, mPlot.Top, x, mPlot.Bottom)
        ' The horizontal line of an _xy marker follows only the first detail series.
        If m.MoveMode = Marker.MoveModeType._xy AndAlso details.Count > 0 Then
          Dim y As Double = ValueAt(details(0), m.Position)
          If Not Double.IsNaN(y) Then g.DrawLine(pen, mPlot.Left, PixelY(y), mPlot.Right, PixelY(y))
        End If
        Dim parts As New List(Of String) From {m.Name & ": " & Fmt(m.Position) & " " & X_Axis.Units}
        For Each s As Series In details
          Dim y As Double = ValueAt(s, m.Position)
          ' "---" marks a series that has no value at the marker's position.
          parts.Add(s.Name & ": " & If(Double.IsNaN(y), "---", Fmt(y) & " " & Y_Axis.Units))
        Next
        readoutX += DrawReadout(g, parts, brush, readoutX)
      End Using
    Next
    ' The delta readout is the second marker minus the first, in both x and each series' value.
    If ShowDeltaMarkerValues AndAlso Markers.Count > 1 Then
      Dim a As Marker = Markers(0), b As Marker = Markers(1)
      Dim parts As New List(Of String) From {DeltaMarkerLabel & Fmt(b.Position - a.Position) & " " & DeltaMarkerXAxisUnits}
      For Each s As Series In details
        parts.Add(s.Name & ": " & Fmt(ValueAt(s, b.Position) - ValueAt(s, a.Position)) & " " & DeltaMarkerYAxisUnits)
      Next
      DrawReadout(g, parts, textBrush, readoutX)
    End If

    ' Key.
    If DisplayKey Then
      ' Key rows are right-aligned below the readouts, with a 16-unit colour swatch and then the
      ' name, one row per detail series.
      Dim keyY As Single = mReadoutBottom + 4
      For Each s As Series In details
        Dim w As Single = g.MeasureString(s.Name, FontGraticle).Width
        Using pen As New Pen(s.Col, 2), brush As New SolidBrush(s.Col)
          g.DrawLine(pen, mPlot.Right - w - 24, keyY + fh / 2, mPlot.Right - w - 8, keyY + fh / 2)
          g.DrawString(s.Name, FontGraticle, brush, mPlot.Right - w - 4, keyY)
        End Using
        keyY += fh
      Next
    End If

    g.Clip = oldClip

    ' Labels.
    For Each l As Label In Labels
      If Not l.Visible Then Continue For
      Dim ls As SizeF = g.MeasureString(l.Text, l.Font)
      Dim at As PointF = l.Position
      ' A Fixed label uses Position in the drawing's own units. The corner labels sit 4 units
      ' inside the plot.
      If l.Location = Enums.Locations.BottomLeft Then at = New PointF(mPlot.Left + 4, mPlot.Bottom - ls.Height - 4)
      If l.Location = Enums.Locations.BottomRight Then at = New PointF(mPlot.Right - ls.Width - 4, mPlot.Bottom - ls.Height - 4)
      Using brush As New SolidBrush(l.Colour)
        g.DrawString(l.Text, l.Font, brush, at)
      End Using
    Next
    textBrush.Dispose() : gridPen.Dispose() : darkPen.Dispose()
  End Sub

  ' Draws one marker readout block at the top of the plot and returns its width; the key goes
  ' below the readouts.
  Private Function DrawReadout(ByVal g As Graphics, ByVal parts As List(Of String), ByVal brush As Brush, ByVal x As Single) As Single
    ' Entries go one per line when UseMultiLineMarkerValues is set, otherwise comma-separated on
    ' one line.
    Dim text As String = String.Join(If(UseMultiLineMarkerValues, vbCrLf, ", "), parts.ToArray())
    Dim ts As SizeF = g.MeasureString(text, FontMarkerReadout)
    Using back As New SolidBrush(BackColor)
      ' The background fill keeps the text readable over the traces beneath it.
      g.FillRectangle(back, x, mPlot.Top + 2, ts.Width, ts.Height)
    End Using
    g.DrawString(text, FontMarkerReadout, brush, x, mPlot.Top + 2)
    mReadoutBottom = Math.Max(mReadoutBottom, mPlot.Top + 2 + ts.Height)
    Return ts.Width + 8
  End Function

  ' The series value at x, interpolated between neighbouring points; NaN outside the series.
  Private Shared Function ValueAt(ByVal s As Series, ByVal x As Double) As Double
    Dim p As PointF() = s.Points
    For i As Integer = 0 To p.Length - 2
      ' Accepts a pair of points in either X order, and the first matching pair wins. Example:
      ' (0,0) and (10,20) at x = 2.5 give 5.
      If (p(i).X <= x AndAlso x <= p(i + 1).X) OrElse (p(i + 1).X <= x AndAlso x <= p(i).X) Then
        ' When both points share the same X, the first point's Y is used, which also avoids
        ' dividing by zero.
        If p(i + 1).X = p(i).X Then Return p(i).Y
        Return p(i).Y + (x - p(i).X) / (p(i + 1).X - p(i).X) * (p(i + 1).Y - p(i).Y)
      End If
    Next
    ' Also reached when the series has fewer than two points.
    Return Double.NaN
  End Function

#End Region

#Region " Mouse: marker dragging and zoom "

  Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
    MyBase.OnMouseDown(e)
    If e.Button <> MouseButtons.Left Then Return
    For Each m As Marker In Markers
      ' Grabs the first movable marker within 4 px of the press, in which case no zoom starts.
      If m.MoveMode <> Marker.MoveModeType.MoveModeUserDefined AndAlso Math.Abs(PixelX(m.Position) - e.X) <= 4 Then
        mDragMarker = m
        Return
      End If
    Next
    ' A zoom starts only when the press is inside the plot from the last paint.
    mZooming = AllowZoom AndAlso mPlot.Contains(e.Location)
    mZoomStart = e.Location
  End Sub

  Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
    MyBase.OnMouseMove(e)
    ' Clamped to 0 to 1, so a dragged marker stays within the axis range.
    Dim f As Double = Math.Max(0, Math.Min(1, (e.X - mPlot.Left) / mPlot.Width))
    If mDragMarker IsNot Nothing Then
      mDragMarker.Position = FromFraction(X_Axis, f)
      ' SnapToPoint replaces the position with the nearest X of the first visible detail series.
      ' On a tie the earlier point is kept.
      If mDragMarker.MoveMode = Marker.MoveModeType.SnapToPoint Then
        Dim snap As Series = DataSeries.Find(Function(s) s.Visible AndAlso s.DisplayDetails)
        If snap IsNot Nothing AndAlso snap.Points.Length > 0 Then
          Dim pos As Double = mDragMarker.Position
          Dim best As PointF = snap.Points(0)
          For Each p As PointF In snap.Points
            If Math.Abs(p.X - pos) < Math.Abs(best.X - pos) Then best = p
          Next
          mDragMarker.Position = best.X
        End If
      End If
      Invalidate()
    ElseIf mZooming Then
      ' Normalised so the box is right whatever direction the drag goes.
      mZoomRect = Rectangle.FromLTRB(Math.Min(mZoomStart.X, e.X), Math.Min(mZoomStart.Y, e.Y), Math.Max(mZoomStart.X, e.X), Math.Max(mZoomStart.Y, e.Y))
      Invalidate()
    End If
  End Sub

  Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
    MyBase.OnMouseUp(e)
    mDragMarker = Nothing
    mZooming = False
    Dim r As Rectangle = mZoomRect
    mZoomRect = Rectangle.Empty
    ' Boxes of 4 px or less in either direction are ignored, so a plain click does not zoom.
    If r.Width > 4 AndAlso r.Height > 4 Then
      Dim x0 As Double = FromFraction(X_Axis, (r.Left - mPlot.Left) / mPlot.Width)
      Dim x1 As Double = FromFraction(X_Axis, (r.Right - mPlot.Left) / mPlot.Width)
      If LimitXScaleToZero AndAlso x0 < 0 Then x0 = 0
      ' YDown is its own inverse, so it also turns a pixel fraction back into an axis fraction.
      Dim y0 As Double = FromFraction(Y_Axis, YDown((r.Top - mPlot.Top) / mPlot.Height))
      Dim y1 As Double = FromFraction(Y_Axis, YDown((r.Bottom - mPlot.Top) / mPlot.Height))
      SetRange(X_Axis, x0, x1)
      SetRange(Y_Axis, y0, y1)
    End If
    Invalidate()
  End Sub

  ' Keeps the axis direction: a from/to pair is applied in the axis's own Start to Finish order.
  Private Sub SetRange(ByVal a As Axis, ByVal v0 As Double, ByVal v1 As Double)
    ' Example: Start 100 and Finish 0 zoomed to 20 and 60 give Start 60, Finish 20 and a negative
    ' tick.
    Dim down As Boolean = a.Start > a.Finish
    a.Start = If(down, Math.Max(v0, v1), Math.Min(v0, v1))
    a.Finish = If(down, Math.Min(v0, v1), Math.Max(v0, v1))
    a.Tick = CalcStepSize(Math.Abs(v1 - v0), 10) * If(down, -1, 1)
  End Sub

  ''' <summary>
  ''' A double click returns both axes to the scale they were built with.
  ''' </summary>
  Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
    MyBase.OnMouseDoubleClick(e)
    If Not AllowZoom Then Return
    X_Axis.DefaultScale()
    Y_Axis.DefaultScale()
    Invalidate()
  End Sub

#End Region

  Public Sub SaveImage(ByVal fileName As String)
    ' Drawn at the control's size, at least 1x1, without the zoom box.
    Using bmp As New Bitmap(Math.Max(Width, 1), Math.Max(Height, 1))
      Using g As Graphics = Graphics.FromImage(bmp)
        DrawGraph(g, bmp.Size)
      End Using
      ' Any extension other than the JPEG and BMP ones is saved as PNG.
      Select Case IO.Path.GetExtension(fileName).ToLowerInvariant()
        Case ".jpg", ".jpeg" : bmp.Save(fileName, ImageFormat.Jpeg)
        Case ".bmp" : bmp.Save(fileName, ImageFormat.Bmp)
        Case Else : bmp.Save(fileName, ImageFormat.Png)
      End Select
    End Using
  End Sub

  Public Sub Print()
    Using doc As New PrintDocument
      AddHandler doc.PrintPage, Sub(s As Object, e As PrintPageEventArgs)
                                  ' Shifts the origin to the margin corner so the graph fills the
                                  ' margin bounds of a single page.
                                  e.Graphics.TranslateTransform(e.MarginBounds.Left, e.MarginBounds.Top)
                                  DrawGraph(e.Graphics, e.MarginBounds.Size)
                                End Sub
      doc.Print()
    End Using
    ' Printing leaves mPlot in printer units. The repaint sets it back to screen units before the
    ' mouse code uses it again.
    Invalidate()
  End Sub

End Class
