' Draws level measurement results as a bar graph on an off-screen bitmap, which callers read
' through the bitmap property. The constructor picks fonts, lays out the graph from percentage
' margins and draws empty axes. UpdateLevelMeasurementResult stores the results and rebuilds the
' picture, and Redraw lays it out again for a new size. Each rebuild draws the X axis, lets
' AutoScaleBarGraph choose a Y range from a fixed table (with a hold before shrinking), draws the
' Y axis and then the bars. DrawYAxis sets mYaxisRefLine, the pixel row of 0 dBr, which bar
' scaling and placement read, so it must run before DrawBars.
Imports Rendalor.SELNOVAN.MT8855x
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase

Namespace MT8855x.TestSet.BlueAudio

    Namespace UserInterfaceBase

        ''' <summary>
        ''' All coordinates are pixels inside mbmap with y growing downward, so higher levels are
        ''' drawn at smaller y values.
        ''' </summary>
        Public Class LevelMeasurementResultBarGraph

            ''' <summary>
            ''' Bitmap size and offsets set by CalculateGraphBox. Width and height size every new
            ''' bitmap, while left and top place the Y-axis title and the reference text.
            ''' </summary>
            Private Structure GraphBox
                Dim top As Integer
                Dim left As Integer
                Dim height As Integer
                Dim width As Integer
            End Structure

            ''' <summary>
            ''' Range and fonts for one axis. Only the Y axis uses min, midRef, max and tick; the X
            ''' axis supplies the font for bar labels and the reference text.
            ''' </summary>
            Private Structure Axis
                Dim label As String
                Dim labelFont As Font
                Dim tickLabelFont As Font
                Dim min As Single
                Dim midRef As Single
                Dim max As Single
                Dim tick As Single
            End Structure

            ''' <summary>
            ''' One selectable Y range. Every table entry is symmetric about 0 and its step is a
            ''' quarter of its maximum, so each scale has eight tick intervals.
            ''' </summary>
            Public Class YGraphScale
                Public yMaximum As Single
                Public yMidReference As Single
                Public yMinimum As Single
                Public yStepSize As Single

                Public Sub New(yMax As Single, yMidRef As Single, yMin As Single, yStep As Single)
                    Me.yMaximum = yMax
                    Me.yMidReference = yMidRef
                    Me.yMinimum = yMin
                    Me.yStepSize = yStep
                End Sub
            End Class

            ''' <summary>
            ''' Layout percentages are applied by dividing a length by 100 and multiplying, so 5
            ''' percent of a 700-pixel axis is 35 pixels.
            ''' </summary>
            Private Const mResultBarSpacing As Integer = 5             'percent of area
            Private Const mChannelBarSpacing As Integer = 2           'percent of area
            Private Const mGraphBoxTopMargin As Integer = 1           'percent of area
            Private Const mGraphBoxLeftMargin As Integer = 1          'percent of area
            Private Const mGraphBoxRightMargin As Integer = 1         'percent of area
            Private Const mGraphBoxBottomMargin As Integer = 10       'percent of area
            Private Const mGraphBoxAxisTopMargin As Integer = 3       'percent of area
            Private Const mGraphBoxAxisRightMargin As Integer = 3     'percent of area
            Private Const mGraphBoxAxisBottomMargin As Integer = 3    'percent of area
            ''' <summary>
            ''' Bar widths are sized so this many slots, with a spacing gap before each and one
            ''' after the last, fill the X axis.
            ''' </summary>
            Private Const mMaxResultBars As Integer = 5

            Private Const mUnitsIndicatorSeparator As String = " "    'space between [number] and [units] & space between [number] and [units] in title

            Private Const yScaleUpWaitCount As Integer = 0
            Private Const mAutoScalingEnabled As Boolean = True
            ''' <summary>
            ''' Number of updates asking for a one- or two-step smaller scale before
            ''' AutoScaleBarGraph applies it.
            ''' </summary>
            Private Const yScaleDownHoldCount As Integer = 3

            ''' <summary>
            ''' Replaced by a new bitmap on every full draw and the previous one disposed, so a
            ''' holder of an earlier reference must fetch the property again.
            ''' </summary>
            Private mbmap As Bitmap
            Private mGraphBox As GraphBox

            Private mLeftMargin As Integer
            Private mRightMargin As Integer
            Private mTopMargin As Integer
            Private mBottomMargin As Integer

            Private mXaxisX1 As Integer
            Private mXaxisY1 As Integer
            Private mXaxisX2 As Integer
            Private mXaxisY2 As Integer

            Private mYaxisX1 As Integer
            Private mYaxisY1 As Integer
            Private mYaxisX2 As Integer
            Private mYaxisY2 As Integer
            ''' <summary>
            ''' Pixel row of the 0 dBr tick, written by DrawYAxis. Bars grow up or down from it, and
            ''' CalculateScaledValueFromText clamps to its distance from the X axis.
            ''' </summary>
            Private mYaxisRefLine As Integer

            Private mXAxis As Axis
            Private mYAxis As Axis

            Private mYaxisLabelX As Integer
            Private mYaxisLabelY As Integer

            Private mReferenceLabelX As Integer
            Private mReferenceLabelY As Integer

            ''' <summary>
            ''' Set together with the results list in UpdateLevelMeasurementResult; supplies the
            ''' stereo and enabled flags and the reference text.
            ''' </summary>
            Private mLevelMeasurementResult As LevelMeasurementResult
            ''' <summary>
            ''' Starts empty, so the constructor and Redraw draw bare axes until results arrive. It
            ''' is then replaced by the caller's list.
            ''' </summary>
            Private mSortedLevelMeasurementsToDisplay As List(Of NumericResultsForm.LevelMeasurementDisplayOrder) = New List(Of NumericResultsForm.LevelMeasurementDisplayOrder)
            ''' <summary>
            ''' Set by DrawBars for the measurement being drawn and read by DrawBar to add the star.
            ''' It stays set for that measurement's right-channel bar too.
            ''' </summary>
            Private mReferenceFrequencyID As Boolean

            ''' <summary>
            ''' Ordered by increasing range. AutoScaleBarGraph moves its index up and down this
            ''' table, so the entries must stay sorted by yMaximum.
            ''' </summary>
            Private mYScalingTable As YGraphScale() = New YGraphScale(14) {New YGraphScale(0.2F, 0.0F, -0.2F, 0.05F),
                                                                            New YGraphScale(0.4F, 0.0F, -0.4F, 0.1F),
                                                                            New YGraphScale(0.6F, 0.0F, -0.6F, 0.15F),
                                                                            New YGraphScale(0.8F, 0.0F, -0.8F, 0.2F),
                                                                            New YGraphScale(1.0F, 0.0F, -1.0F, 0.25F),
                                                                            New YGraphScale(2.0F, 0.0F, -2.0F, 0.5F),
                                                                            New YGraphScale(4.0F, 0.0F, -4.0F, 1.0F),
                                                                            New YGraphScale(6.0F, 0.0F, -6.0F, 1.5F),
                                                                            New YGraphScale(8.0F, 0.0F, -8.0F, 2.0F),
                                                                            New YGraphScale(10.0F, 0.0F, -10.0F, 2.5F),
                                                                            New YGraphScale(20.0F, 0.0F, -20.0F, 5.0F),
                                                                            New YGraphScale(40.0F, 0.0F, -40.0F, 10.0F),
                                                                            New YGraphScale(60.0F, 0.0F, -60.0F, 15.0F),
                                                                            New YGraphScale(80.0F, 0.0F, -80.0F, 20.0F),
                                                                            New YGraphScale(100.0F, 0.0F, -100.0F, 25.0F)}
            Private mYScalingTableIndex As Integer
            Private mYNewScaleToMoveNext As YGraphScale
            ''' <summary>
            ''' Counts updates asking for a one- or two-step drop. It is cleared only by a scale-up
            ''' or by applying such a drop, not by updates that fit the current scale.
            ''' </summary>
            Private mYScaleDownHoldCounter As Integer
            ''' <summary>
            ''' Set when a new scale index is chosen and cleared once mYAxis has taken the new
            ''' range.
            ''' </summary>
            Private mYAutoScaleUpdate As Boolean
            Private mYScaleUpCounter As Integer

            Private mReferenceBarSymbolFont As Font

            Public ReadOnly Property bitmap() As Bitmap
                Get
                    Return Me.mbmap
                End Get
            End Property


            ''' <summary>
            ''' Fonts are chosen before CalculateGraphBox because it measures the Y title and tick
            ''' text with them. The larger set is used when the primary screen is taller than 900
            ''' pixels.
            ''' </summary>
            Public Sub New(width As Integer, height As Integer)

                ' Index 10 selects the ±20 dBr scale with 5 dBr ticks as the starting range.
                mYScalingTableIndex = 10
                mYScaleDownHoldCounter = 0
                mYScaleUpCounter = 0
                mYNewScaleToMoveNext = mYScalingTable(mYScalingTableIndex)
                Me.mYAxis.min = mYNewScaleToMoveNext.yMinimum
                Me.mYAxis.midRef = mYNewScaleToMoveNext.yMidReference
                Me.mYAxis.max = mYNewScaleToMoveNext.yMaximum
                Me.mYAxis.tick = mYNewScaleToMoveNext.yStepSize
                Me.mYAxis.label = "Level (dBr)"

                If System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height > 900 Then
                    Me.mYAxis.tickLabelFont = New System.Drawing.Font("Arial", 9)
                    Me.mYAxis.labelFont = New System.Drawing.Font("Arial", 10)
                    Me.mXAxis.tickLabelFont = New System.Drawing.Font("Arial", 8)
                    mReferenceBarSymbolFont = New System.Drawing.Font("Arial", 13)
                Else
                    Me.mYAxis.tickLabelFont = New System.Drawing.Font("Arial", 7)
                    Me.mYAxis.labelFont = New System.Drawing.Font("Arial", 8)
                    Me.mXAxis.tickLabelFont = New System.Drawing.Font("Arial", 7)
                    mReferenceBarSymbolFont = New System.Drawing.Font("Arial", 11)
                End If

                CalculateGraphBox(width, height)
                DrawBasicGraph()

            End Sub

            ''' <summary>
            ''' Derives every layout coordinate from the given size, with fractions rounded on
            ''' assignment to Integer. For 800×600 the bitmap is 784×534, offset 8 right and 6 down,
            ''' and the X axis lies on row 465 and ends at column 753.
            ''' </summary>
            Private Sub CalculateGraphBox(width As Integer, height As Integer)

                Me.mGraphBox.top = height / 100 * mGraphBoxTopMargin
                Me.mGraphBox.left = width / 100 * mGraphBoxLeftMargin
                Me.mGraphBox.width = width - width / 100 * (mGraphBoxRightMargin + mGraphBoxLeftMargin)
                Me.mGraphBox.height = height - height / 100 * (mGraphBoxBottomMargin + mGraphBoxTopMargin)

                Me.mYaxisLabelX = Me.mGraphBox.left + CInt((Me.mGraphBox.width / 100) * 1)
                Me.mReferenceLabelX = Me.mYaxisLabelX
                Me.mReferenceLabelY = Me.mGraphBox.top
                Dim xAxisX1 As Integer
                Dim xAxisY1 As Integer
                Dim yAxisLabelStringSize As Size
                Dim yAxisTickStringSize As Size
                yAxisLabelStringSize = System.Windows.Forms.TextRenderer.MeasureText(Me.mYAxis.label, Me.mYAxis.labelFont)
                yAxisTickStringSize = System.Windows.Forms.TextRenderer.MeasureText("-99", Me.mYAxis.labelFont)

                ' The Y title is drawn rotated, so its measured height becomes horizontal width.
                ' The axis starts right of the title, plus room for a tick label as wide as "-99"
                ' in the title font, plus 2 pixels.
                xAxisX1 = Me.mYaxisLabelX + yAxisLabelStringSize.Height + yAxisTickStringSize.Width + 2
                ' The bottom margin is taken from the already reduced box height and adds 13
                ' percent of it, so a box height of 534 gives row 465.
                xAxisY1 = Me.mGraphBox.height - Me.mGraphBox.height / 100 * (mGraphBoxAxisBottomMargin + mGraphBoxBottomMargin)

                Me.mXaxisX1 = xAxisX1
                Me.mXaxisY1 = xAxisY1
                Me.mXaxisX2 = Me.mGraphBox.width - Me.mGraphBox.width / 100 * (mGraphBoxAxisRightMargin + mGraphBoxRightMargin)
                Me.mXaxisY2 = Me.mXaxisY1

                Me.mYaxisX1 = xAxisX1
                ' The Y axis top leaves room for one line of reference text at the top of the box,
                ' plus 3 percent of the box height.
                Me.mYaxisY1 = Me.mReferenceLabelY + mXAxis.tickLabelFont.Height + CInt((Me.mGraphBox.height / 100) * mGraphBoxAxisTopMargin)
                Me.mYaxisX2 = Me.mYaxisX1
                Me.mYaxisY2 = xAxisY1

                ' Rotated 270 degrees, the title runs upward from this point for its measured
                ' width, so starting here centres it at mYaxisY2 / 2.
                Me.mYaxisLabelY = (Me.mYaxisY2 + yAxisLabelStringSize.Width) / 2

            End Sub

            ''' <summary>
            ''' Turns a result string into a signed pixel height from the 0 dBr row, clamped to that
            ''' row's distance from the X axis. With a distance of 215 and a scaleFactor of 10.75,
            ''' "12" gives 129, and "25" gives 269, which is clamped to 215.
            ''' </summary>
            Private Function CalculateScaledValueFromText(value As String, scaleFactor As Single) As Integer

                Dim scaledValue As Integer

                ' If the text does not convert, the caught exception leaves this value: mYAxis.min
                ' used as a pixel count. On the ±20 scale that draws a 20-pixel bar below the
                ' line.
                scaledValue = Me.mYAxis.min

                Try
                    scaledValue = CSng(value) * scaleFactor
                Catch
                End Try

                ' Because the table is symmetric, the clamp distance is about half the axis
                ' height, so bars stay between the top tick and the X axis.
                If Math.Abs(scaledValue) > (Me.mYaxisY2 - Me.mYaxisRefLine) Then
                    scaledValue = Math.Sign(scaledValue) * (Me.mYaxisY2 - Me.mYaxisRefLine)
                End If

                Return scaledValue

            End Function

            ''' <summary>
            ''' Draws one channel's bar from the reference row, coloured by limit status, plus the
            ''' optional star and a label centred barLabelXOffset pixels into the slot.
            ''' </summary>
            Private Sub DrawBar(g As Graphics, blank As Boolean, barXValue As Integer, barWidth As Integer, barLabelXOffset As Integer, barlabel As String, tickLabelAlignment As StringFormat, barValue As Integer, limitCheckStatus As MT8855.MeasurementResultLimitCheckStatus)

                Dim bar As Rectangle
                Dim barYvalue As Integer

                ' Set Bar Y coordinate.
                If barValue < 0 Then
                    ' Negative bars hang from one pixel below the reference row so that row stays
                    ' visible. Positive bars fill the barValue rows just above it.
                    barYvalue = Me.mYaxisRefLine + 1
                    barValue = Math.Abs(barValue)
                Else
                    barYvalue = Me.mYaxisRefLine - barValue
                End If

                bar = New Rectangle(barXValue, barYvalue, barWidth, barValue)

                ' Draw bar in selected color based on limit test status.
                If (blank) Then

                    ' Grey fill ignores the limit status. DrawBars is only called with blank
                    ' False.
                    g.FillRectangle(Brushes.LightGray, bar)

                ElseIf (barValue) Then

                    ' Here the Integer converts to True, so barValue is a non-zero height. Blue
                    ' means below the high limit, red any out-of-limit status, black no check and
                    ' green within limits; a status not listed draws nothing.
                    Select Case limitCheckStatus

                        Case MT8855.MeasurementResultLimitCheckStatus.LimitCheckBelowHighLimit
                            g.FillRectangle(Brushes.Blue, bar)
                        Case MT8855.MeasurementResultLimitCheckStatus.LimitCheckAboveHighLimit
                            g.FillRectangle(Brushes.Red, bar)
                        Case MT8855.MeasurementResultLimitCheckStatus.LimitCheckAboveLowLimit
                            g.FillRectangle(Brushes.Red, bar)
                        Case MT8855.MeasurementResultLimitCheckStatus.LimitCheckBelowLowLimit
                            g.FillRectangle(Brushes.Red, bar)
                        Case MT8855.MeasurementResultLimitCheckStatus.LimitCheckNotPerformed
                            g.FillRectangle(Brushes.Black, bar)
                        Case MT8855.MeasurementResultLimitCheckStatus.LimitCheckWithinLimits
                            g.FillRectangle(Brushes.Green, bar)
                    End Select

                ElseIf (barValue = 0) Then

                    ' A zero-height rectangle would not show, so a result that scales to 0 pixels
                    ' is drawn as a line across the slot on the reference row, in the same colour.
                    Select Case limitCheckStatus

                        Case MT8855.MeasurementResultLimitCheckStatus.LimitCheckBelowHighLimit
                            g.DrawLine(Pens.Blue, barXValue, Me.mYaxisRefLine, barXValue + barWidth, Me.mYaxisRefLine)
                        Case MT8855.MeasurementResultLimitCheckStatus.LimitCheckAboveHighLimit
                            g.DrawLine(Pens.Red, barXValue, Me.mYaxisRefLine, barXValue + barWidth, Me.mYaxisRefLine)
                        Case MT8855.MeasurementResultLimitCheckStatus.LimitCheckAboveLowLimit
                            g.DrawLine(Pens.Red, barXValue, Me.mYaxisRefLine, barXValue + barWidth, Me.mYaxisRefLine)
                        Case MT8855.MeasurementResultLimitCheckStatus.LimitCheckBelowLowLimit
                            g.DrawLine(Pens.Red, barXValue, Me.mYaxisRefLine, barXValue + barWidth, Me.mYaxisRefLine)
                        Case MT8855.MeasurementResultLimitCheckStatus.LimitCheckNotPerformed
                            g.DrawLine(Pens.Black, barXValue, Me.mYaxisRefLine, barXValue + barWidth, Me.mYaxisRefLine)
                        Case MT8855.MeasurementResultLimitCheckStatus.LimitCheckWithinLimits
                            g.DrawLine(Pens.Green, barXValue, Me.mYaxisRefLine, barXValue + barWidth, Me.mYaxisRefLine)
                    End Select

                End If

                If (Me.mReferenceFrequencyID) Then
                    ' The star starts 6 pixels left of the slot centre and 5 up from the line, so
                    ' for a 42-pixel bar it begins 15 pixels in.
                    g.DrawString("*", mReferenceBarSymbolFont, Brushes.Blue, barXValue + CInt(barWidth / 2 - 6), Me.mYaxisRefLine - 5, StringFormat.GenericDefault)
                End If

                If barlabel <> "" Then
                    ' Labels hang 5 pixels below the X axis. DrawBars passes an empty label for
                    ' the right channel, so a stereo pair shows one frequency.
                    g.DrawString(barlabel, Me.mXAxis.tickLabelFont, Brushes.Black, barXValue + barLabelXOffset, Me.mXaxisY1 + 5, tickLabelAlignment)
                End If

            End Sub

            ''' <summary>
            ''' Picks the smallest table range covering the largest absolute result across displayed
            ''' channels. It scales up at once, scales down at once for a drop of three or more
            ''' steps, and scales down after yScaleDownHoldCount requests for a drop of one or two
            ''' steps.
            ''' </summary>
            Private Sub AutoScaleBarGraph(g As Graphics)

                Dim barResult As Single
                Dim resultMax As Single = 0
                Dim yMax As Single
                Dim yMaxTableIndex As Integer = Me.mYScalingTableIndex

                If Me.mSortedLevelMeasurementsToDisplay.Count > 0 Then

                    ' The peak is the largest absolute left value, and right value when stereo, so
                    ' results of -12 and 7 give 12.
                    resultMax = Math.Abs(Convert.ToSingle(Me.mSortedLevelMeasurementsToDisplay(0).leftChannelResult))

                    For Each ResultToPlot In mSortedLevelMeasurementsToDisplay

                        barResult = Math.Abs(Convert.ToSingle(ResultToPlot.leftChannelResult))

                        If barResult > resultMax Then
                            resultMax = barResult
                        End If

                        If mLevelMeasurementResult.stereo Then
                            If resultMax < Math.Abs(Convert.ToSingle(ResultToPlot.rightChannelResult)) Then
                                resultMax = Math.Abs(Convert.ToSingle(ResultToPlot.rightChannelResult))
                            End If
                        End If

                    Next

                    'Determine Y axis max based on results
                    If (resultMax > Me.mYScalingTable(Me.mYScalingTableIndex).yMaximum) Then

                        'increment up scale
                        mYScaleUpCounter += 1

                        'reset down scaling hold
                        mYScaleDownHoldCounter = 0
                        'scale up if wait count is down to zero
                        If mYScaleUpCounter > 0 Then
                            ' mYScaleUpCounter is at least 1 here, so scaling up happens on the
                            ' first update above range. The loop climbs until an entry covers
                            ' resultMax, so from index 10 (±20) a peak of 45 stops at index 12
                            ' (±60); peaks above 100 stay on the top entry.
                            For i As Integer = mYScalingTableIndex To mYScalingTable.GetUpperBound(0)
                                If resultMax > Me.mYScalingTable(yMaxTableIndex).yMaximum Then
                                    If yMaxTableIndex < Me.mYScalingTable.GetUpperBound(0) Then yMaxTableIndex += 1
                                Else
                                    Exit For
                                End If
                            Next

                            'set autoscale update flag, update down scaling index and reset upscale counter
                            mYAutoScaleUpdate = True
                            mYScalingTableIndex = yMaxTableIndex
                            mYScaleUpCounter = 0
                        End If


                    Else
                        'reset scale up counter
                        If (mYScalingTableIndex - 1) >= mYScalingTable.GetLowerBound(0) Then
                            ' A result exactly equal to the current maximum keeps the scale and
                            ' leaves both counters unchanged, as does being on the smallest entry.
                            If (resultMax < Me.mYScalingTable(mYScalingTableIndex).yMaximum) Then
                                mYScaleUpCounter = 0
                                ' Steps down while resultMax is below the next smaller maximum.
                                ' From index 10, a peak of 9 stops at index 9 (±10) and a peak of
                                ' 3 stops at index 6 (±4).
                                For i2 As Integer = Me.mYScalingTableIndex To Me.mYScalingTable.GetLowerBound(0) Step -1
                                    If yMaxTableIndex > Me.mYScalingTable.GetLowerBound(0) Then
                                        If resultMax < Me.mYScalingTable(yMaxTableIndex - 1).yMaximum Then
                                            If yMaxTableIndex > Me.mYScalingTable.GetLowerBound(0) Then
                                                yMaxTableIndex -= 1
                                            Else
                                                Exit For
                                            End If
                                        Else
                                            Exit For
                                        End If
                                    End If
                                Next

                                If (yMaxTableIndex < Me.mYScalingTable.GetUpperBound(0)) Then
                                    'fall two or more scales and scale down now
                                    If (yMaxTableIndex < (mYScalingTableIndex - 2)) Then
                                        'reset autoscale and scale counters and set autoscale update flag

                                        mYAutoScaleUpdate = True
                                        ' A peak of 3 from index 10 lands at 6, which is below 8,
                                        ' so the ±4 scale applies on this same update. The hold
                                        ' counter is not cleared here.
                                        mYScalingTableIndex = yMaxTableIndex

                                        'fall one scale; begin downscale hysteresis process
                                    ElseIf yMaxTableIndex < Me.mYScalingTableIndex Then

                                        ' A peak of 9 from index 10 asks for one step. The drop is
                                        ' applied, to the latest target, on the third such request
                                        ' since the last scale-up or hold-based drop.
                                        mYScaleDownHoldCounter += 1
                                        If (mYScaleDownHoldCounter >= yScaleDownHoldCount) Then  'reset autoscale and scale counters and set autoscale update flag
                                            mYAutoScaleUpdate = True
                                            mYScaleDownHoldCounter = 0
                                            mYScalingTableIndex = yMaxTableIndex
                                        End If

                                    End If
                                End If

                            End If
                        End If

                    End If

                    ' Redraw Y AXis if autoscale triggered.
                    If (mYAutoScaleUpdate) Then

                        ' mYAxis takes the chosen entry here, and DrawYAxis below reads it, so the
                        ' new range shows on this same update.
                        Me.mYAxis.max = Me.mYScalingTable(Me.mYScalingTableIndex).yMaximum
                        Me.mYAxis.min = Me.mYScalingTable(Me.mYScalingTableIndex).yMinimum
                        Me.mYAxis.midRef = Me.mYScalingTable(Me.mYScalingTableIndex).yMidReference
                        Me.mYAxis.tick = Me.mYScalingTable(Me.mYScalingTableIndex).yStepSize
                        mYAutoScaleUpdate = False

                    End If

                End If

                ' This runs on every update, with or without results, rescaled or not.
                ' UpdateBarGraph draws on a fresh bitmap and relies on this call for the Y axis
                ' and mYaxisRefLine.
                DrawYAxis(g)

            End Sub

            ''' <summary>
            ''' Gives each displayed measurement one slot along the X axis, draws its left bar and,
            ''' in stereo, a right bar beside it, then writes the reference description at top left.
            ''' Nothing is drawn when the result is disabled or the list is empty.
            ''' </summary>
            Private Sub DrawBars(g As Graphics, blank As Boolean)

                Dim barWidth As Integer
                Dim barWidthGap As Integer
                Dim barLabelXOffset As Integer
                Dim barX As Integer
                Dim barSpacing As Integer
                Dim referenceLabel As String
                Dim labelSpacing As Integer
                Dim scaleFactor As Single
                Dim tickLabelAlignment = New StringFormat()

                ' For a 700-pixel X axis, the spacing is 35, the channel gap 14 and the bar width
                ' (700 - 6×35) / 5 = 98. The label offset of 49 centres each label in its slot.
                barSpacing = (mXaxisX2 - mXaxisX1) / 100 * mResultBarSpacing
                labelSpacing = (mXaxisX2 - mXaxisX1) / 100 * mChannelBarSpacing
                barWidth = CInt((mXaxisX2 - mXaxisX1 - 6 * barSpacing) / mMaxResultBars)
                barWidthGap = CInt(barWidth / 2)
                Me.mReferenceFrequencyID = False

                tickLabelAlignment.Alignment = StringAlignment.Center

                tickLabelAlignment.LineAlignment = (StringAlignment.Near)

                ' Pixels per dBr: the distance from the 0 dBr row to the X axis divided by the
                ' range below max. It uses the mYaxisRefLine just set by DrawYAxis, so 215 pixels
                ' over 20 dBr gives 10.75.
                scaleFactor = (mYaxisY2 - mYaxisRefLine) / (Me.mYAxis.max - Me.mYAxis.midRef)

                If (mLevelMeasurementResult.stereo) Then

                    ' Stereo splits the slot into two bars with the channel gap between them: (98
                    ' - 14) / 2 = 42 each. The label offset of 42 + 7 = 49 keeps the one label
                    ' centred on the pair.
                    barWidth -= labelSpacing
                    barWidth = CInt(barWidth / 2)
                    barWidthGap = CInt(barWidth + (labelSpacing / 2))

                End If

                ' The first slot begins one bar spacing to the right of the Y axis.
                barX = mXaxisX1 + barSpacing

                If (mLevelMeasurementResult.enabled And mSortedLevelMeasurementsToDisplay.Count > 0) Then

                    For Each MeasurementResult In mSortedLevelMeasurementsToDisplay

                        If MeasurementResult.referenceFrequencyID Then
                            Me.mReferenceFrequencyID = True
                        Else
                            Me.mReferenceFrequencyID = False
                        End If

                        ' The slot label is the measurement frequency followed by its unit text,
                        ' drawn under the left bar.
                        DrawBar(g, blank, barX, barWidth, barWidthGap,
                                ConversionFunctions.ConvertMeasurementFrequencyNumericToString(MeasurementResult.resultFrequency, MeasurementResult.resultFrequencyUnits) + " " +
                                ConversionFunctions.ConvertFrequencyUnitsToText(MeasurementResult.resultFrequencyUnits),
                                tickLabelAlignment,
                                CalculateScaledValueFromText(MeasurementResult.leftChannelResult, scaleFactor),
                                MeasurementResult.leftChannelLimitCheckStatus)

                        If (mLevelMeasurementResult.stereo) Then

                            ' The right bar starts after the left bar and the channel gap. Adding
                            ' the advance below, a stereo slot takes 42+14+42+35 = 133 pixels, the
                            ' same as the mono 98+35.
                            barX += (barWidth + labelSpacing)
                            DrawBar(g, blank, barX, barWidth, barWidthGap, "", tickLabelAlignment, CalculateScaledValueFromText(MeasurementResult.rightChannelResult, scaleFactor), MeasurementResult.rightChannelLimitCheckStatus)

                        End If

                        barX += (barWidth + barSpacing)

                    Next

                    ' Mono reference text; the stereo branch below overwrites it with left and
                    ' right reference levels.
                    referenceLabel = "* Reference " + mLevelMeasurementResult.referenceResultFrequency + " " +
                                     ConversionFunctions.ConvertFrequencyUnitsToText(mLevelMeasurementResult.referenceResultFrequencyUnits) +
                                     " (0.0 dBr): " +
                                     mLevelMeasurementResult.leftChannelReferenceResult + ConversionFunctions.ConvertLevelUnitsToText(mLevelMeasurementResult.leftChannelReferenceResultUnits)

                    If (mLevelMeasurementResult.stereo) Then

                        referenceLabel = "* Reference " + mLevelMeasurementResult.referenceResultFrequency + " " +
                                         ConversionFunctions.ConvertFrequencyUnitsToText(mLevelMeasurementResult.referenceResultFrequencyUnits) +
                                         " (0 dBr): Left " +
                                         mLevelMeasurementResult.leftChannelReferenceResult + " " + ConversionFunctions.ConvertLevelUnitsToText(mLevelMeasurementResult.leftChannelReferenceResultUnits) +
                                         ", Right " + mLevelMeasurementResult.rightChannelReferenceResult + " " + ConversionFunctions.ConvertLevelUnitsToText(mLevelMeasurementResult.rightChannelReferenceResultUnits)

                    End If

                    ' Drawn at the top of the box, in the space CalculateGraphBox left above the Y
                    ' axis.
                    g.DrawString(referenceLabel, Me.mXAxis.tickLabelFont, Brushes.Black, Me.mReferenceLabelX, Me.mReferenceLabelY, StringFormat.GenericDefault)

                End If

            End Sub

            ''' <summary>
            ''' Draws empty axes with the current Y scale on a fresh bitmap, without running the
            ''' autoscale or touching its counters. Any exception is shown in a message box.
            ''' </summary>
            Private Sub DrawBasicGraph()

                Try

                    Dim oldBmap As Bitmap = Me.mbmap
                    Me.mbmap = New Bitmap(Me.mGraphBox.width, Me.mGraphBox.height)
                    ' The old bitmap is disposed only after the field refers to the new one, so
                    ' mbmap never refers to a disposed image.
                    If oldBmap IsNot Nothing Then oldBmap.Dispose()
                    Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(Me.mbmap)
                    g.Clear(Color.FromKnownColor(KnownColor.Control))
                    DrawXAxis(g)
                    DrawYAxis(g)
                    End Using

                Catch ex As Exception
                    MessageBox.Show("Error in DrawBasicGraph" + vbNewLine + ex.ToString(), "Exception Handler", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

            End Sub

            Private Sub DrawXAxis(g As Graphics)

                g.DrawLine(Pens.Black, Me.mXaxisX1, Me.mXaxisY1, Me.mXaxisX2, Me.mXaxisY2)

            End Sub

            ''' <summary>
            ''' Draws the axis line, then one tick, label and grid line per step from min to max,
            ''' records the 0 dBr row, and finally draws the rotated title.
            ''' </summary>
            Private Sub DrawYAxis(g As Graphics)

                Dim gridSpacing As Integer
                Dim y As Integer
                Dim yValue As Single
                Dim yFormat As String
                Dim precision As Integer
                Dim noDecimals As Boolean
                Dim TickNum As String
                Dim yAxisLabelAlignment As StringFormat
                Dim yTick As Single

                g.DrawLine(Pens.Black, Me.mYaxisX1, Me.mYaxisY1, Me.mYaxisX2, Me.mYaxisY2)

                ' Pixels per step, rounded to an integer. With the axis from row 36 to 465 on the
                ' ±20 scale, 429 / 40 × 5 = 53.6 becomes 54, so the top tick lands on row 33.
                gridSpacing = (Me.mYaxisY2 - Me.mYaxisY1) / (Me.mYAxis.max - Me.mYAxis.min) * Me.mYAxis.tick
                yValue = Me.mYAxis.min
                y = Me.mYaxisY2
                yAxisLabelAlignment = New StringFormat()

                yAxisLabelAlignment.Alignment = StringAlignment.Far
                yAxisLabelAlignment.LineAlignment = StringAlignment.Center
                yFormat = "{0:N1}"
                noDecimals = False

                ' A tick with a fractional part sets label precision from its digits after the
                ' point: 0.25 gives {0:N2} and 2.5 gives {0:N1}. Whole ticks such as 5 keep {0:N1}
                ' for rounding, but their labels are drawn with CStr.
                TickNum = Convert.ToString(Me.mYAxis.tick, System.Globalization.CultureInfo.InvariantCulture)
                If TickNum.IndexOf(".") > 0 Then
                    precision = TickNum.Length - (TickNum.IndexOf(".") + 1)
                    yFormat = "{0:N" + Convert.ToString(precision) + "}"
                    noDecimals = True
                End If

                For yTick = Me.mYAxis.min To Me.mYAxis.max Step Me.mYAxis.tick

                    g.DrawLine(Pens.Blue, Me.mYaxisX1, y, Me.mYaxisX1 - 5, y)

                    ' The bottom tick sits on the X axis, so no grid line is drawn over it.
                    If (y <> Me.mYaxisY2) Then
                        g.DrawLine(Pens.Beige, Me.mYaxisX1, y, Me.mXaxisX2, y)
                    End If

                    If (noDecimals) Then

                        g.DrawString(String.Format(yFormat, yValue), Me.mYAxis.tickLabelFont, Brushes.Black, Me.mYaxisX1 - 5, y, yAxisLabelAlignment)

                    Else

                        g.DrawString(CStr(yValue), Me.mYAxis.tickLabelFont, Brushes.Black, Me.mYaxisX1 - 5, y, yAxisLabelAlignment)

                    End If

                    y -= gridSpacing
                    yValue += Me.mYAxis.tick

                    ' Rounding through the format string removes Single accumulation error, so the
                    ' 0 tick compares equal to 0.0 below; for example, -0.2 plus four steps of
                    ' 0.05 formats as 0.00.
                    yValue = Convert.ToSingle(String.Format(yFormat, yValue))

                    If yValue = 0.0 Then
                        ' y has already moved to the next tick, matching yValue, so this records
                        ' the row of the 0 tick.
                        mYaxisRefLine = y
                    End If

                Next

                ' Rotating 270 degrees about the title point makes the text read bottom to top.
                ' ResetTransform restores normal drawing for later calls on this Graphics.
                g.TranslateTransform(Me.mYaxisLabelX, Me.mYaxisLabelY)
                g.RotateTransform(270)
                g.DrawString(Me.mYAxis.label, Me.mYAxis.labelFont, Brushes.Black, 0, 0)
                g.ResetTransform()

            End Sub

            ''' <summary>
            ''' AutoScaleBarGraph draws the Y axis and sets mYaxisRefLine before DrawBars scales and
            ''' places the bars. Each call counts toward the down-scale hold.
            ''' </summary>
            Private Sub UpdateBarGraph()

                Try
                    Dim oldBmap As Bitmap = Me.mbmap
                    Me.mbmap = New Bitmap(Me.mGraphBox.width, Me.mGraphBox.height)
                    If oldBmap IsNot Nothing Then oldBmap.Dispose()
                    Using g As Graphics = Graphics.FromImage(Me.mbmap)
                    g.Clear(Color.FromKnownColor(KnownColor.Control))
                    DrawXAxis(g)
                    AutoScaleBarGraph(g)
                    DrawBars(g, False)
                    End Using

                Catch ex As Exception
                    MessageBox.Show("Error in DrawBasicGraph" + vbNewLine + ex.ToString(), "Exception Handler", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

            End Sub

            Private Sub ClearBarGraph()

                Try
                    Me.mbmap = New Bitmap(Me.mGraphBox.width, Me.mGraphBox.height)
                    Dim g As System.Drawing.Graphics
                    g = System.Drawing.Graphics.FromImage(Me.mbmap)
                    g.Clear(Color.FromKnownColor(KnownColor.Control))
                    DrawXAxis(g)
                    AutoScaleBarGraph(g)
                Catch ex As Exception
                    MessageBox.Show("Error in DrawBasicGraph" + vbNewLine + ex.ToString(), "Exception Handler", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

            End Sub

            ''' <summary>
            ''' Layout is recomputed first because the bitmap size and every axis coordinate come
            ''' from it. With results present, the full rebuild runs the autoscale again, so a
            ''' resize also counts toward the down-scale hold.
            ''' </summary>
            Public Sub Redraw(width As Integer, height As Integer)

                CalculateGraphBox(width, height)

                If Me.mSortedLevelMeasurementsToDisplay.Count <= 0 Then
                    DrawBasicGraph()
                Else
                    UpdateBarGraph()
                End If

            End Sub

            ''' <summary>
            ''' The list is kept by reference, so changes the caller later makes to it appear on the
            ''' next Redraw.
            ''' </summary>
            Public Sub UpdateLevelMeasurementResult(levelMeasurementResult As LevelMeasurementResult, sortedLevelMeasurementsToDisplay As List(Of NumericResultsForm.LevelMeasurementDisplayOrder))

                Me.mLevelMeasurementResult = levelMeasurementResult
                Me.mSortedLevelMeasurementsToDisplay = sortedLevelMeasurementsToDisplay
                UpdateBarGraph()

            End Sub

            ''' <summary>
            ''' Draws empty axes but keeps the stored results, so a later Redraw with a non-empty
            ''' list brings the bars back.
            ''' </summary>
            Public Sub ClearBarGraphMeasurements()

                DrawBasicGraph()

            End Sub

        End Class

    End Namespace

End Namespace
