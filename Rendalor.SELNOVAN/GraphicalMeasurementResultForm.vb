' Shows audio test set results as a series graph in one of four modes: frequency response, FFT
' spectrum, THD+N against level and THD+N against frequency. The owner creates the form with a
' mode and passes in Bluetooth settings and a measurement configuration through the public Update
' methods. It then pushes result structures, and each Update method stores the data and rebuilds
' the graph's data series. The configuration sets the X range, scale type and default Y reference
' line, which ConfigureXAxis, ConfigureYAxis and ConfigureMarkers then apply to the graph, so the
' configuration step must run before the axes are built. Menu items let the user rescale axes,
' move markers, print or save an image, and raise events asking the owner to save results or to
' load or save golden-trace and speaker calibration files; in FFT mode, resizing and a
' processing-time throttle hold back incoming FFT results.
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase

Public Class GraphicalMeasurementResultForm
    Inherits Form

    ''' <summary>
    ''' Default file names offered in the save dialogs, given without an extension; the dialog's
    ''' filter supplies .xml or .jpg.
    ''' </summary>
    Private Const mDefaultResultDataFileName As String = "ResultDataFile1"
    Private Const mDefaultJpegFileName As String = "Image1"

    ''' <summary>
    ''' Frequency response defaults: the Y reference line value and the size of one division, and
    ''' the kHz range used when the configured start and stop frequencies come out equal.
    ''' </summary>
    Private Const mFrequencyResponseMeasurementReferenceLineValueDefault As Single = 0.0!
    Private Const mFrequencyResponseMeasurementScalePerDivisionDefault As Single = 5.0!
    Private Const mFrequencyResponseMeasurementXAxisStartDefault As Single = 0.02!
    Private Const mFrequencyResponseMeasurementXAxisFinishDefault As Single = 20.0!
    Private Const mFrequencyResponseMeasurementXAxisLabel As String = "Frequency"
    Private Const mFrequencyResponseMeasurementXAxisUnits As String = "kHz"
    Private Const mFrequencyResponseMeasurementYAxisLabel As String = "Level"

    ''' <summary>
    ''' FFT defaults: the reference line sits at the top at 20 with 20 per division, so ten
    ''' divisions run from 20 down to -180. The X finish depends on whether an A2DP Bluetooth link,
    ''' another Bluetooth profile or the analogue path is in use.
    ''' </summary>
    Private Const mFftMeasurementReferenceLineValueDefault As Single = 20.0!
    Private Const mFftMeasurementScalePerDivisionDefault As Single = 20.0!
    Private Const mFftMeasurementXAxisStartDefault As Double = 0.02
    Private Const mFftMeasurementXAxisFinishA2DP As Double = 20.0
    Private Const mFftMeasurementXAxisFinishHfHs As Double = 4.0
    Private Const mFftMeasurementXAxisFinishAnalogue As Double = 20.0
    Private Const mFftMeasurementXAxisUnits As String = "kHz"
    Private Const mFftMeasurementXAxisLabel As String = "Frequency"
    Private Const mFftMeasurementYAxisUnitsdBV As String = "dBV"
    Private Const mFftMeasurementYAxisUnitsdBFS As String = "dBFS"
    Private Const mFftMeasurementYAxisLabel As String = "Level"

    Private Const mJpegFileFilter As String = "JPEG (*.jpg)|*.jpg"
    Private Const mLeftChannelDataSeriesName As String = "L"
    ''' <summary>
    ''' Factor of 1000 used in both directions: it divides mV into V, and it multiplies V back into
    ''' mV for a THD+N vs level axis shown in mV.
    ''' </summary>
    Private Const mLevelmVToVDivisor As Integer = 1000
    Private Const mMarkerALabel As String = "A"
    Private Const mMarkerBLabel As String = "B"

    Private Const mXmlExportFileFilter As String = "XML Files (*.xml)|*.xml"
    Private Const mMeasurementRefDataFileFilter As String = "Golden Trace Data Files (*.grd)|*.grd"
    ''' <summary>
    ''' Empty series name, kept for mono data.
    ''' </summary>
    Private Const mMonoDataSeriesName As String = ""
    ''' <summary>
    ''' Both axes are split into ten divisions, so the Y range is always ten times the scale per
    ''' division.
    ''' </summary>
    Private Const mNumberOfXAxisDivisions As Integer = 10
    Private Const mNumberOfYAxisDivisions As Integer = 10
    Private Const mRightChannelDataSeriesName As String = "R"

    ''' <summary>
    ''' THD+N defaults, all with the reference line at the top. Percent results start at 100 with 10
    ''' per division, giving 100 down to 0. dB results start at 0 and run down to -100.
    ''' </summary>
    Private Const mThdPlusNvsFrequencyMeasurementReferenceLineValuedBDefault As Single = 0.0!
    Private Const mThdPlusNvsFrequencyMeasurementReferenceLineValuePercentDefault As Single = 100.0!
    Private Const mThdPlusNvsFrequencyMeasurementScalePerDivisiondBDefault As Single = 10.0!
    Private Const mThdPlusNvsFrequencyMeasurementScalePerDivisionPercentDefault As Single = 10.0!
    Private Const mThdPlusNvsFrequencyMeasurementXAxisStartDefault As Single = 0.02!
    Private Const mThdPlusNvsFrequencyMeasurementXAxisFinishDefault As Single = 20.0!
    Private Const mThdPlusNvsFrequencyMeasurementXAxisLabel As String = "Frequency"
    Private Const mThdPlusNvsFrequencyMeasurementXAxisUnits As String = "kHz"
    Private Const mThdPlusNvsFrequencyMeasurementYAxisLabel As String = "THD+N"

    Private Const mThdPlusNvsLevelMeasurementReferenceLineValuedBDefault As Single = 0.0!
    Private Const mThdPlusNvsLevelMeasurementReferenceLineValuePercentDefault As Single = 100.0!
    Private Const mThdPlusNvsLevelMeasurementScalePerDivisiondBDefault As Single = 10.0!
    Private Const mThdPlusNvsLevelMeasurementScalePerDivisionPercentDefault As Single = 10.0!
    ''' <summary>
    ''' THD+N vs level X defaults in volts, 0 to 2, applied when the configured start and stop
    ''' levels come out equal.
    ''' </summary>
    Private Const mThdPlusNvsLevelMeasurementXAxisStartDefault As Single = 0.0!
    Private Const mThdPlusNvsLevelMeasurementXAxisFinishDefault As Single = 2.0!
    Private Const mThdPlusNvsLevelMeasurementXAxisLabel As String = "Level"
    Private Const mThdPlusNvsLevelMeasurementYAxisLabel As String = "THD+N"
    ''' <summary>
    ''' Frequencies arrive in Hz, but every frequency X axis is in kHz, so each frequency is divided
    ''' by this value; 1000 Hz plots at 1.0.
    ''' </summary>
    Private Const mFrequencyHzTokHzDivisor As Integer = 1000
    ''' <summary>
    ''' Auto scale clamps its computed per-division value to this range. For example, a computed
    ''' 0.02 becomes 0.1 and a computed 50 becomes 20.
    ''' </summary>
    Private Const mGraphYAxisScalePerDivisionMax As Double = 20.0
    Private Const mGraphYAxisScalePerDivisionMin As Double = 0.1

    ''' <summary>
    ''' Chooses which measurement the form displays. It is fixed at construction, and the Select
    ''' Case blocks throughout the form branch on it for labels, units, menus and data.
    ''' </summary>
    Public Enum DataMode
        FrequencyResponse
        FFT
        ThdPlusNvsLevel
        ThdPlusNvsFrequency
    End Enum

    ''' <summary>
    ''' Where mYAxisReferenceLineValue sits on the ten-division Y axis. ConfigureYAxisScale derives
    ''' the axis range from this position, the value and the scale per division.
    ''' </summary>
    Public Enum ReferenceLinePosition
        Top
        Middle
        Bottom
    End Enum

    Private mAxisFont As New Font("Arial", 8)
    Private mDataMode As DataMode
    ''' <summary>
    ''' Latest stored result for each mode, written by the Update methods and read by auto scale to
    ''' find the Y range. The frequency response reference holds the golden trace, with its own
    ''' enabled flag that controls whether it is drawn.
    ''' </summary>
    Private mFftMeasurementResultData As FftMeasurementResult
    Private mFrequencyResponseMeasurementResultData As FrequencyResponseMeasurementResult
    Private mFrequencyResponseMeasurementReferenceData As FrequencyResponseMeasurementResult
    ''' <summary>
    ''' Only ever set to Volts, by ConfigureFromMeasurementConfiguration; the frequency response Y
    ''' units text comes from dBr in ConfigureYAxis instead.
    ''' </summary>
    Private mFrequencyResponseMeasurementYAxisUnits As MeasurementLevelUnits
    ''' <summary>
    ''' The graph control, created in the constructor after ConfigureFromMeasurementConfiguration
    ''' has already run once; that is why that method and ConfigureYAxisScale test it for Nothing.
    ''' </summary>
    Private mGraph As Graphs.SeriesGraph
    Private mGraphMarkerA As Graphs.Marker
    Private mGraphMarkerB As Graphs.Marker
    ''' <summary>
    ''' X axis start, finish and step in display units: kHz for frequency, and V or mV for level.
    ''' ConfigureFromMeasurementConfiguration works them out and ConfigureXAxis applies them.
    ''' </summary>
    Private mGraphXAxisStart As Double
    Private mGraphXAxisFinish As Double
    Private mGraphXAxisStep As Double
    ''' <summary>
    ''' Linear or logarithmic X scale. Frequency response takes it from the configuration, FFT is
    ''' always logarithmic, and both THD+N modes are always linear.
    ''' </summary>
    Private mGraphXAxisScale As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.FrequencyResponseMeasurementFrequencyScale
    ''' <summary>
    ''' Marker state kept across graph rebuilds; ConfigureMarkers creates both markers again from
    ''' these values every time it runs.
    ''' </summary>
    Private mMarkersEnabled As Boolean
    Private mMarkerAPosition As Double
    Private mMarkerBPosition As Double
    Private mMarkerAColour As Color = Color.Black
    Private mMarkerBColour As Color = Color.Black
    ''' <summary>
    ''' Configuration and Bluetooth settings pushed in by the owner through
    ''' UpdateMeasurementConfiguration, UpdateBluetoothConfiguration and UpdateBluetoothProfile.
    ''' They are read when axes, units and labels are worked out.
    ''' </summary>
    Private mMeasurementConfiguration As MeasurementConfiguration
    Private mBluetoothConfiguration As BluetoothConfiguration
    Private mBluetoothProfile As BluetoothProfileConfiguration
    Private mLeftChannelDataSeries As Graphs.Series
    ''' <summary>
    ''' Series colours: blue for left, green for right, dark salmon for both golden-trace channels
    ''' and black for limit lines.
    ''' </summary>
    Private mLeftChannelDataSeriesColour As Color = Color.Blue
    Private mReferenceDataSeriesColour As Color = Color.DarkSalmon
    Private mLimitDataSeriesColour As Color = Color.Black
    ''' <summary>
    ''' Fixed tick labels in kHz for a logarithmic X axis, from 0.02 to 20. The third entry takes
    ''' its value of 0.1 from the Y scale minimum constant.
    ''' </summary>
    Private mLogScaleLabelCollection() As Double = {mFftMeasurementXAxisStartDefault, 0.05, mGraphYAxisScalePerDivisionMin, 0.2, 0.5, 1.0, 2.0, 5.0, 10.0, 20.0}
    Private mRightChannelDataSeries As Graphs.Series
    Private mRightChannelDataSeriesColour As Color = Color.Green
    Private mThdPlusNvsFrequencyMeasurementResultData As ThdPlusNvsFrequencyMeasurementResult
    Private mThdPlusNvsFrequencyMeasurementYAxisUnits As ThdMeasurementResultUnits
    Private mThdPlusNvsLevelMeasurementResultData As ThdPlusNvsLevelMeasurementResult
    ''' <summary>
    ''' Display units for the THD+N vs level X axis. It stays Volts unless the configured stop level
    ''' is in mV; in that case both the axis range and the plotted level values are multiplied by
    ''' 1000.
    ''' </summary>
    Private mThdPlusNvsLevelMeasurementXAxisUnits As MeasurementLevelUnits = MeasurementLevelUnits.Volts
    Private mThdPlusNvsLevelMeasurementYAxisUnits As ThdMeasurementResultUnits
    Private mWindowTitle As String
    ''' <summary>
    ''' Y axis state: the reference line's position and value and the size of one division. It is
    ''' set by the configuration defaults, the Y scale dialog or auto scale.
    ''' </summary>
    Private mYAxisReferenceLinePosition As ReferenceLinePosition
    Private mYAxisReferenceLineValue As Double
    Private mYAxisScalePerDivision As Double
    ''' <summary>
    ''' Text labels drawn on the graph. ReferenceLabel at bottom left shows the reference level or
    ''' frequency, and AveragingLabel at bottom right shows averaging progress.
    ''' </summary>
    Private ReferenceLabel As Graphs.Label
    Private AveragingLabel As Graphs.Label
    ''' <summary>
    ''' FFT throttling state: how long the last accepted FFT update took to process, and when it was
    ''' accepted. Starting from zero duration and the construction time, the first result is
    ''' accepted once 5 ms have passed since the form was built.
    ''' </summary>
    Private mUpdateFftMeasurementProcessingDuration As TimeSpan = TimeSpan.FromMilliseconds(0)
    Private mFftMeasurementUpdatedTimeStamp As DateTime = Now
    ''' <summary>
    ''' False while a resize, maximise or restore is in progress, so FFT data is not redrawn during
    ''' it. mRestoringWindow records that a restore command was seen, so that the next Resize in
    ''' Normal state turns updates back on.
    ''' </summary>
    Private mAllowFftUpdate As Boolean = True
    Private mRestoringWindow As Boolean = False

    ''' <summary>
    ''' Events asking the owner to do file work. Handlers run synchronously, so LoadGoldenTrace can
    ''' read FileRequestFailed from the arguments as soon as RaiseEvent returns. LeftData is True
    ''' for the left channel and False for the right.
    ''' </summary>
    Public Event MeasurementResultDataFileSaveRequested(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs)
    Public Event MeasurementReferenceDataFileSaveRequested(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs, ByVal LeftData As Boolean)
    Public Event ReferenceDataFileLoadRequested(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs)
    Public Event SpeakerCalDataFileSaveRequested(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs, ByVal LeftData As Boolean)

    ''' <summary>
    ''' The order here matters. Configuration values must be derived before the axes are built, the
    ''' X axis must exist before ConfigureMarkers checks marker positions against it, and mGraph
    ''' must exist before any Configure method that touches it.
    ''' </summary>
    Public Sub New(ByVal mode As DataMode, ByVal windowTitle As String)
        InitializeComponent()

        mDataMode = mode
        mWindowTitle = windowTitle
        mMarkersEnabled = True
        ' Runs while mGraph is still Nothing, so its closing Y axis rebuild is skipped;
        ' ConfigureYAxis(True) further down builds the Y axis instead.
        ConfigureFromMeasurementConfiguration()
        Text = mWindowTitle

        mGraph = New Graphs.SeriesGraph
        Me.Controls.Add(mGraph)
        mGraph.AllowZoom = False
        mGraph.UseMultiLineMarkerValues = True
        mGraph.DisplayKey = True
        mGraph.BackColor = Color.Ivory
        mGraph.Dock = DockStyle.Fill
        mGraph.LimitXScaleToZero = False
        mGraph.Location = New Point(0, 0)
        mGraph.MarkDarkAxis = False
        mGraph.ShowPoints = False
        mGraph.TabIndex = 0
        If Screen.PrimaryScreen.Bounds.Height > 900 Then
            mGraph.FontMarkerReadout = New Font("Arial", 8)
        Else
            mGraph.FontMarkerReadout = New Font("Arial", 7)
        End If
        mGraph.FontGraticle = New Font("Arial", 8)
        mGraph.DataSeries.Clear()

        ' ReferenceLabel starts visible with empty text. AveragingLabel starts hidden and is shown
        ' only when a result reports an averaging size above zero.
        ReferenceLabel = New Graphs.Label
        ReferenceLabel.Font = New Font("Arial", 8)
        ReferenceLabel.Text = ""
        ReferenceLabel.Colour = Color.Black
        ReferenceLabel.Location = Graphs.Enums.Locations.BottomLeft
        ReferenceLabel.Visible = True

        AveragingLabel = New Graphs.Label
        AveragingLabel.Font = New Font("Arial", 8)
        AveragingLabel.Text = ""
        AveragingLabel.Location = Graphs.Enums.Locations.BottomRight
        AveragingLabel.Colour = Color.Black
        AveragingLabel.Visible = False

        mGraph.Labels.Add(ReferenceLabel)
        mGraph.Labels.Add(AveragingLabel)

        ' The X axis comes first because ConfigureMarkers reads mGraph.X_Axis.Start and Finish to
        ' pull marker positions inside the range.
        ConfigureXAxis()
        ConfigureYAxis(True)
        ' Default marker positions must be set before ConfigureMarkers creates the markers from
        ' them.
        SetDefaultMarkerValues()
        ConfigureMarkers()

        ' Every mode uses the configuration context menu. FFT and both THD+N modes hide the golden
        ' trace and speaker calibration items, and the THD+N modes also hide the X scale choice
        ' because their X scale is always linear.
        Select Case mode
            Case DataMode.FrequencyResponse
                mGraph.ContextMenuStrip = GraphConfigurationContextMenuStrip
                ' Golden trace display starts off until the user ticks Display Golden Trace.
                mFrequencyResponseMeasurementReferenceData.enabled = False
            Case DataMode.FFT
                DisplayGoldenTraceToolStripMenuItem.Visible = False
                LoadRefToolStripMenuItem.Visible = False
                SaveLeftDataToolStripMenuItem.Visible = False
                SaveRightDataToolStripMenuItem.Visible = False
                mGraph.ContextMenuStrip = GraphConfigurationContextMenuStrip
                ToolStripSeparator4.Visible = False
                SaveSpeakerCalToolStripMenuItem.Visible = False
                ToolStripSeparator6.Visible = False
            Case DataMode.ThdPlusNvsFrequency
                XAxisScaleToolStripMenuItem.Visible = False
                ToolStripSeparatorConfigureMarkersXAxisScale.Visible = False
                DisplayGoldenTraceToolStripMenuItem.Visible = False
                LoadRefToolStripMenuItem.Visible = False
                SaveLeftDataToolStripMenuItem.Visible = False
                SaveRightDataToolStripMenuItem.Visible = False
                ToolStripSeparator4.Visible = False
                mGraph.ContextMenuStrip = GraphConfigurationContextMenuStrip
                SaveSpeakerCalToolStripMenuItem.Visible = False
                ToolStripSeparator6.Visible = False
            Case DataMode.ThdPlusNvsLevel
                XAxisScaleToolStripMenuItem.Visible = False
                ToolStripSeparatorConfigureMarkersXAxisScale.Visible = False
                DisplayGoldenTraceToolStripMenuItem.Visible = False
                LoadRefToolStripMenuItem.Visible = False
                SaveLeftDataToolStripMenuItem.Visible = False
                SaveRightDataToolStripMenuItem.Visible = False
                ToolStripSeparator4.Visible = False
                mGraph.ContextMenuStrip = GraphConfigurationContextMenuStrip
                SaveSpeakerCalToolStripMenuItem.Visible = False
                ToolStripSeparator6.Visible = False
        End Select
    End Sub

    ''' <summary>
    ''' Builds one two-point limit line from strings held in the configuration. Each coordinate is
    ''' converted with CSng on its own, and a conversion that throws sets just that coordinate to 0.
    ''' Hz is divided by 1000 into kHz and mV by 1000 into V; other units are used as written.
    ''' Example: 1000 to 5000 Hz with limits 500 and 250 mV gives points (1, 0.5) and (5, 0.25).
    ''' </summary>
    Private Sub AddFrequencyResponseMeasurementLimitLine(ByVal segmentName As String, ByVal startFrequency As String, ByVal stopFrequency As String, ByVal frequencyUnits As Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase.MeasurementFrequencyUnits, ByVal startLimit As String, ByVal stopLimit As String, ByVal limitUnits As Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase.MeasurementLevelUnits)
        Dim lLimitDataSeries As Graphs.Series

        ' A last index of 1 gives the two points, 0 and 1, written below.
        lLimitDataSeries = New Graphs.Series(mLimitDataSeriesColour, 1, segmentName)

        If frequencyUnits = MeasurementFrequencyUnits.Hz Then
            Try : lLimitDataSeries.Points(0).X = CSng(startFrequency) / mFrequencyHzTokHzDivisor
            Catch : lLimitDataSeries.Points(0).X = 0 : End Try
            Try : lLimitDataSeries.Points(1).X = CSng(stopFrequency) / mFrequencyHzTokHzDivisor
            Catch : lLimitDataSeries.Points(1).X = 0 : End Try
        Else
            Try : lLimitDataSeries.Points(0).X = CSng(startFrequency)
            Catch : lLimitDataSeries.Points(0).X = 0 : End Try
            Try : lLimitDataSeries.Points(1).X = CSng(stopFrequency)
            Catch : lLimitDataSeries.Points(1).X = 0 : End Try
        End If

        If limitUnits = MeasurementLevelUnits.milliVolts Then
            Try : lLimitDataSeries.Points(0).Y = CSng(startLimit) / mLevelmVToVDivisor
            Catch : lLimitDataSeries.Points(0).Y = 0 : End Try
            Try : lLimitDataSeries.Points(1).Y = CSng(stopLimit) / mLevelmVToVDivisor
            Catch : lLimitDataSeries.Points(1).Y = 0 : End Try
        Else
            Try : lLimitDataSeries.Points(0).Y = CSng(startLimit)
            Catch : lLimitDataSeries.Points(0).Y = 0 : End Try
            Try : lLimitDataSeries.Points(1).Y = CSng(stopLimit)
            Catch : lLimitDataSeries.Points(1).Y = 0 : End Try
        End If

        mGraph.DataSeries.Add(lLimitDataSeries)
    End Sub

    ''' <summary>
    ''' Adds three upper and three lower limit segments, but only when limit checking is enabled.
    ''' Each call passes one segment's start and stop frequency, frequency units, start and stop
    ''' limit, and limit units.
    ''' </summary>
    Private Sub AddFrequencyResponseMeasurementLimitLines()
        If mMeasurementConfiguration.frequencyResponseMeasurementConfiguration.limitCheckingEnabled Then
            AddFrequencyResponseMeasurementLimitLine("Upper Segment 1", mMeasurementConfiguration.frequencyResponseMeasurementLimits.upperSegment1StartFrequency, mMeasurementConfiguration.frequencyResponseMeasurementLimits.upperSegment1StopFrequency, mMeasurementConfiguration.frequencyResponseMeasurementLimits.upperSegment1FrequencyUnits, mMeasurementConfiguration.frequencyResponseMeasurementLimits.upperSegment1StartLimit, mMeasurementConfiguration.frequencyResponseMeasurementLimits.upperSegment1StopLimit, mMeasurementConfiguration.frequencyResponseMeasurementLimits.upperSegment1LimitUnits)
            AddFrequencyResponseMeasurementLimitLine("Lower Segment 1", mMeasurementConfiguration.frequencyResponseMeasurementLimits.lowerSegment1StartFrequency, mMeasurementConfiguration.frequencyResponseMeasurementLimits.lowerSegment1StopFrequency, mMeasurementConfiguration.frequencyResponseMeasurementLimits.lowerSegment1FrequencyUnits, mMeasurementConfiguration.frequencyResponseMeasurementLimits.lowerSegment1StartLimit, mMeasurementConfiguration.frequencyResponseMeasurementLimits.lowerSegment1StopLimit, mMeasurementConfiguration.frequencyResponseMeasurementLimits.lowerSegment1LimitUnits)
            AddFrequencyResponseMeasurementLimitLine("Upper Segment 2", mMeasurementConfiguration.frequencyResponseMeasurementLimits.upperSegment2StartFrequency, mMeasurementConfiguration.frequencyResponseMeasurementLimits.upperSegment2StopFrequency, mMeasurementConfiguration.frequencyResponseMeasurementLimits.upperSegment2FrequencyUnits, mMeasurementConfiguration.frequencyResponseMeasurementLimits.upperSegment2StartLimit, mMeasurementConfiguration.frequencyResponseMeasurementLimits.upperSegment2StopLimit, mMeasurementConfiguration.frequencyResponseMeasurementLimits.upperSegment2LimitUnits)
            AddFrequencyResponseMeasurementLimitLine("Lower Segment 2", mMeasurementConfiguration.frequencyResponseMeasurementLimits.lowerSegment2StartFrequency, mMeasurementConfiguration.frequencyResponseMeasurementLimits.lowerSegment2StopFrequency, mMeasurementConfiguration.frequencyResponseMeasurementLimits.lowerSegment2FrequencyUnits, mMeasurementConfiguration.frequencyResponseMeasurementLimits.lowerSegment2StartLimit, mMeasurementConfiguration.frequencyResponseMeasurementLimits.lowerSegment2StopLimit, mMeasurementConfiguration.frequencyResponseMeasurementLimits.lowerSegment2LimitUnits)
            AddFrequencyResponseMeasurementLimitLine("Upper Segment 3", mMeasurementConfiguration.frequencyResponseMeasurementLimits.upperSegment3StartFrequency, mMeasurementConfiguration.frequencyResponseMeasurementLimits.upperSegment3StopFrequency, mMeasurementConfiguration.frequencyResponseMeasurementLimits.upperSegment3FrequencyUnits, mMeasurementConfiguration.frequencyResponseMeasurementLimits.upperSegment3StartLimit, mMeasurementConfiguration.frequencyResponseMeasurementLimits.upperSegment3StopLimit, mMeasurementConfiguration.frequencyResponseMeasurementLimits.upperSegment3LimitUnits)
            AddFrequencyResponseMeasurementLimitLine("Lower Segment 3", mMeasurementConfiguration.frequencyResponseMeasurementLimits.lowerSegment3StartFrequency, mMeasurementConfiguration.frequencyResponseMeasurementLimits.lowerSegment3StopFrequency, mMeasurementConfiguration.frequencyResponseMeasurementLimits.lowerSegment3FrequencyUnits, mMeasurementConfiguration.frequencyResponseMeasurementLimits.lowerSegment3StartLimit, mMeasurementConfiguration.frequencyResponseMeasurementLimits.lowerSegment3StopLimit, mMeasurementConfiguration.frequencyResponseMeasurementLimits.lowerSegment3LimitUnits)
        End If
    End Sub

    ''' <summary>
    ''' Derives, for the current mode, the X range, step and scale and the default Y reference line,
    ''' using mMeasurementConfiguration and the Bluetooth settings. Each end of a range is read in
    ''' its own Try, so a bad value sets only that end to 0. If start and finish end up equal,
    ''' including both 0, the mode's default range is used. The Y values set here replace any scale
    ''' the user chose.
    ''' </summary>
    Private Sub ConfigureFromMeasurementConfiguration()
        Dim lYAxisScalePerDivisionHasChanged As Boolean = False

        Select Case mDataMode
            Case DataMode.FrequencyResponse
                Try
                    ' Frequency list sweep: the first list entry gives the start and the last
                    ' entry gives the finish, both converted to kHz, and an empty list uses the
                    ' default. A sweep type that is neither a list nor linear leaves the previous
                    ' value in place.
                    If mMeasurementConfiguration.frequencyResponseMeasurementConfiguration.sweepType = FrequencyResponseMeasurementSweepType.FrequencyList Then
                        If mMeasurementConfiguration.frequencyResponseMeasurementConfiguration.frequencyList.GetLength(0) > 0 Then
                            ' GetLowerBound and GetUpperBound are used, so the list does not have
                            ' to start at index 0.
                            Dim i As Integer = mMeasurementConfiguration.frequencyResponseMeasurementConfiguration.frequencyList.GetLowerBound(0)

                            mGraphXAxisStart = ConversionFunctions.ConvertMeasurementFrequencyStringToDouble(mMeasurementConfiguration.frequencyResponseMeasurementConfiguration.frequencyList(i).frequency, mMeasurementConfiguration.frequencyResponseMeasurementConfiguration.frequencyList(i).frequencyUnits, MeasurementFrequencyUnits.kHz)
                        Else
                            mGraphXAxisStart = mFrequencyResponseMeasurementXAxisStartDefault
                        End If
                    End If
                    ' Linear sweep: a start in Hz is divided by 1000, and any other unit is taken
                    ' as already in kHz. For example, 20 Hz gives 0.02.
                    If mMeasurementConfiguration.frequencyResponseMeasurementConfiguration.sweepType = FrequencyResponseMeasurementSweepType.Linear Then
                        If mMeasurementConfiguration.frequencyResponseMeasurementConfiguration.startFrequencyUnits = MeasurementFrequencyUnits.Hz Then
                            mGraphXAxisStart = mMeasurementConfiguration.frequencyResponseMeasurementConfiguration.startFrequency / mFrequencyHzTokHzDivisor
                        Else
                            mGraphXAxisStart = mMeasurementConfiguration.frequencyResponseMeasurementConfiguration.startFrequency
                        End If
                    End If
                Catch
                    mGraphXAxisStart = 0
                End Try
                Try
                    If mMeasurementConfiguration.frequencyResponseMeasurementConfiguration.sweepType = FrequencyResponseMeasurementSweepType.FrequencyList Then
                        If mMeasurementConfiguration.frequencyResponseMeasurementConfiguration.frequencyList.GetLength(0) > 0 Then
                            Dim i As Integer = mMeasurementConfiguration.frequencyResponseMeasurementConfiguration.frequencyList.GetUpperBound(0)

                            mGraphXAxisFinish = ConversionFunctions.ConvertMeasurementFrequencyStringToDouble(mMeasurementConfiguration.frequencyResponseMeasurementConfiguration.frequencyList(i).frequency, mMeasurementConfiguration.frequencyResponseMeasurementConfiguration.frequencyList(i).frequencyUnits, MeasurementFrequencyUnits.kHz)
                        Else
                            mGraphXAxisFinish = mFrequencyResponseMeasurementXAxisFinishDefault
                        End If
                    End If
                    If mMeasurementConfiguration.frequencyResponseMeasurementConfiguration.sweepType = FrequencyResponseMeasurementSweepType.Linear Then
                        If mMeasurementConfiguration.frequencyResponseMeasurementConfiguration.stopFrequencyUnits = MeasurementFrequencyUnits.Hz Then
                            mGraphXAxisFinish = mMeasurementConfiguration.frequencyResponseMeasurementConfiguration.stopFrequency / mFrequencyHzTokHzDivisor
                        Else
                            mGraphXAxisFinish = mMeasurementConfiguration.frequencyResponseMeasurementConfiguration.stopFrequency
                        End If
                    End If
                Catch
                    mGraphXAxisFinish = 0
                End Try
                ' Equal ends would give a zero-width axis. This happens, for example, when both
                ' ends fail to 0 or a list has one entry; the range is then reset to 0.02 to 20
                ' kHz.
                If mGraphXAxisStart = mGraphXAxisFinish Then
                    mGraphXAxisStart = mFrequencyResponseMeasurementXAxisStartDefault
                    mGraphXAxisFinish = mFrequencyResponseMeasurementXAxisFinishDefault
                End If
                ' The graph library splits the span into ten divisions to give the step.
                mGraphXAxisStep = Graphs.GraphFunctions.CalcStepSize((mGraphXAxisFinish - mGraphXAxisStart), mNumberOfXAxisDivisions)
                mGraphXAxisScale = mMeasurementConfiguration.frequencyResponseMeasurementConfiguration.frequencyScale
                mFrequencyResponseMeasurementYAxisUnits = MeasurementLevelUnits.Volts
                ' Frequency response defaults put a reference value of 0 in the middle with 5 per
                ' division, so the axis runs from -25 to 25.
                mYAxisReferenceLinePosition = ReferenceLinePosition.Middle
                mYAxisReferenceLineValue = 0
                mYAxisScalePerDivision = mFrequencyResponseMeasurementScalePerDivisionDefault
            Case DataMode.FFT
                mGraphXAxisStart = mFftMeasurementXAxisStartDefault
                ' With Bluetooth enabled, A2DP gets a 20 kHz span and every other profile gets 4
                ' kHz; without Bluetooth the analogue span of 20 kHz applies.
                If mBluetoothConfiguration.bluetoothConnectionEnabled Then
                    If mBluetoothProfile.profileType = BluetoothProfileType.A2dp Then
                        mGraphXAxisFinish = mFftMeasurementXAxisFinishA2DP
                    Else
                        mGraphXAxisFinish = mFftMeasurementXAxisFinishHfHs
                    End If
                Else
                    mGraphXAxisFinish = mFftMeasurementXAxisFinishAnalogue
                End If
                mGraphXAxisStep = Graphs.GraphFunctions.CalcStepSize((mGraphXAxisFinish - mGraphXAxisStart), mNumberOfXAxisDivisions)
                mGraphXAxisScale = FrequencyResponseMeasurementFrequencyScale.Logarithm
                mYAxisReferenceLinePosition = ReferenceLinePosition.Top
                mYAxisReferenceLineValue = mFftMeasurementReferenceLineValueDefault
                mYAxisScalePerDivision = mFftMeasurementScalePerDivisionDefault
            Case DataMode.ThdPlusNvsFrequency
                Try
                    If mMeasurementConfiguration.thdPlusNvsFrequencyMeasurementConfiguration.startFrequencyUnits = MeasurementFrequencyUnits.Hz Then
                        ' Start and stop are strings converted with CSng. A value in Hz is divided
                        ' into kHz, so "1000" Hz gives 1.0.
                        mGraphXAxisStart = CSng(mMeasurementConfiguration.thdPlusNvsFrequencyMeasurementConfiguration.startFrequency) / mFrequencyHzTokHzDivisor
                    Else
                        mGraphXAxisStart = CSng(mMeasurementConfiguration.thdPlusNvsFrequencyMeasurementConfiguration.startFrequency)
                    End If
                Catch
                    mGraphXAxisStart = 0
                End Try
                Try
                    If mMeasurementConfiguration.thdPlusNvsFrequencyMeasurementConfiguration.stopFrequencyUnits = MeasurementFrequencyUnits.Hz Then
                        mGraphXAxisFinish = CSng(mMeasurementConfiguration.thdPlusNvsFrequencyMeasurementConfiguration.stopFrequency) / mFrequencyHzTokHzDivisor
                    Else
                        mGraphXAxisFinish = CSng(mMeasurementConfiguration.thdPlusNvsFrequencyMeasurementConfiguration.stopFrequency)
                    End If
                Catch
                    mGraphXAxisFinish = 0
                End Try
                ' Falls back to the frequency response default range of 0.02 to 20 kHz.
                If mGraphXAxisStart = mGraphXAxisFinish Then
                    mGraphXAxisStart = mFrequencyResponseMeasurementXAxisStartDefault
                    mGraphXAxisFinish = mFrequencyResponseMeasurementXAxisFinishDefault
                End If
                mGraphXAxisStep = Graphs.GraphFunctions.CalcStepSize((mGraphXAxisFinish - mGraphXAxisStart), mNumberOfXAxisDivisions)
                mGraphXAxisScale = FrequencyResponseMeasurementFrequencyScale.Linear
                ' Flags a change of result units, percent versus dB, so the Y axis is rebuilt at
                ' the end of the method. The comparison must happen before the stored units are
                ' overwritten on the next line.
                If mThdPlusNvsFrequencyMeasurementYAxisUnits <> mMeasurementConfiguration.thdPlusNvsFrequencyMeasurementConfiguration.resultUnits Then
                    lYAxisScalePerDivisionHasChanged = True
                End If
                mThdPlusNvsFrequencyMeasurementYAxisUnits = mMeasurementConfiguration.thdPlusNvsFrequencyMeasurementConfiguration.resultUnits
                mYAxisReferenceLinePosition = ReferenceLinePosition.Top
                If mMeasurementConfiguration.thdPlusNvsFrequencyMeasurementConfiguration.resultUnits = ThdMeasurementResultUnits.Percent Then
                    mYAxisReferenceLineValue = mThdPlusNvsFrequencyMeasurementReferenceLineValuePercentDefault
                    mYAxisScalePerDivision = mThdPlusNvsFrequencyMeasurementScalePerDivisionPercentDefault
                Else
                    mYAxisReferenceLineValue = mThdPlusNvsFrequencyMeasurementReferenceLineValuedBDefault
                    mYAxisScalePerDivision = mThdPlusNvsFrequencyMeasurementScalePerDivisiondBDefault
                End If
            Case DataMode.ThdPlusNvsLevel
                Try
                    ' Levels are converted to volts first, with mV values divided by 1000.
                    If mMeasurementConfiguration.thdPlusNvsLevelMeasurementConfiguration.startLevelUnits = MeasurementLevelUnits.milliVolts Then
                        mGraphXAxisStart = CSng(mMeasurementConfiguration.thdPlusNvsLevelMeasurementConfiguration.startLevel) / mLevelmVToVDivisor
                    Else
                        mGraphXAxisStart = CSng(mMeasurementConfiguration.thdPlusNvsLevelMeasurementConfiguration.startLevel)
                    End If
                Catch
                    mGraphXAxisStart = 0
                End Try
                Try
                    If mMeasurementConfiguration.thdPlusNvsLevelMeasurementConfiguration.stopLevelUnits = MeasurementLevelUnits.milliVolts Then
                        mGraphXAxisFinish = CSng(mMeasurementConfiguration.thdPlusNvsLevelMeasurementConfiguration.stopLevel) / mLevelmVToVDivisor
                    Else
                        mGraphXAxisFinish = CSng(mMeasurementConfiguration.thdPlusNvsLevelMeasurementConfiguration.stopLevel)
                    End If
                Catch
                    mGraphXAxisFinish = 0
                End Try
                ' Equal ends fall back to 0 to 2 V. Example: a start of 0.5 V and a stop of 500 mV
                ' both become 0.5, so the default range in volts is used even though the stop was
                ' given in mV.
                If mGraphXAxisStart = mGraphXAxisFinish Then
                    mGraphXAxisStart = mThdPlusNvsLevelMeasurementXAxisStartDefault
                    mGraphXAxisFinish = mThdPlusNvsLevelMeasurementXAxisFinishDefault
                    mThdPlusNvsLevelMeasurementXAxisUnits = MeasurementLevelUnits.Volts
                Else
                    ' Otherwise the axis displays the stop level's units.
                    mThdPlusNvsLevelMeasurementXAxisUnits = mMeasurementConfiguration.thdPlusNvsLevelMeasurementConfiguration.stopLevelUnits
                End If
                ' For an mV axis the volt range is scaled back up, so 0.1 to 2.0 V becomes 100 to
                ' 2000.
                If mThdPlusNvsLevelMeasurementXAxisUnits = MeasurementLevelUnits.milliVolts Then
                    mGraphXAxisStart *= mLevelmVToVDivisor
                    mGraphXAxisFinish *= mLevelmVToVDivisor
                End If
                mGraphXAxisStep = Graphs.GraphFunctions.CalcStepSize((mGraphXAxisFinish - mGraphXAxisStart), mNumberOfXAxisDivisions)
                mGraphXAxisScale = FrequencyResponseMeasurementFrequencyScale.Linear
                If mThdPlusNvsLevelMeasurementYAxisUnits <> mMeasurementConfiguration.thdPlusNvsLevelMeasurementConfiguration.resultUnits Then
                    lYAxisScalePerDivisionHasChanged = True
                End If
                mThdPlusNvsLevelMeasurementYAxisUnits = mMeasurementConfiguration.thdPlusNvsLevelMeasurementConfiguration.resultUnits
                mYAxisReferenceLinePosition = ReferenceLinePosition.Top
                If mMeasurementConfiguration.thdPlusNvsLevelMeasurementConfiguration.resultUnits = ThdMeasurementResultUnits.Percent Then
                    mYAxisReferenceLineValue = mThdPlusNvsLevelMeasurementReferenceLineValuePercentDefault
                    mYAxisScalePerDivision = mThdPlusNvsLevelMeasurementScalePerDivisionPercentDefault
                Else
                    mYAxisReferenceLineValue = mThdPlusNvsLevelMeasurementReferenceLineValuedBDefault
                    mYAxisScalePerDivision = mThdPlusNvsLevelMeasurementScalePerDivisiondBDefault
                End If
        End Select

        ' Only a change of units triggers the rebuild, and only once the graph exists; during
        ' construction mGraph is still Nothing.
        If mGraph IsNot Nothing Then
            If lYAxisScalePerDivisionHasChanged Then
                ConfigureYAxis(True)
                mGraph.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only frequency response mode has limit lines, and other modes add nothing. It must run after
    ''' the data series are cleared, because the lines go into the same series list.
    ''' </summary>
    Private Sub ConfigureLimits()
        Select Case mDataMode
            Case DataMode.FrequencyResponse
                AddFrequencyResponseMeasurementLimitLines()
        End Select
    End Sub

    ''' <summary>
    ''' Clears the markers and, when markers are enabled, creates A and B again from the stored
    ''' positions. A position beyond either end of the X axis is reset to one third (A) or two
    ''' thirds (B) of the span from the start. With a 0.02 to 20 kHz axis, an out-of-range A goes to
    ''' 6.68 and B to 13.34. With markers disabled the graph is left with none.
    ''' </summary>
    Private Sub ConfigureMarkers()
        mGraph.Markers.Clear()
        If mMarkersEnabled Then
            mGraphMarkerA = New Graphs.Marker
            mGraphMarkerA.Colour = mMarkerAColour
            mGraphMarkerA.Name = mMarkerALabel
            mGraphMarkerA.MoveMode = Graphs.Marker.MoveModeType.MoveModeUserDefined
            mGraphMarkerB = New Graphs.Marker
            mGraphMarkerB.Colour = mMarkerBColour
            mGraphMarkerB.Name = mMarkerBLabel
            mGraphMarkerB.MoveMode = Graphs.Marker.MoveModeType.MoveModeUserDefined

            ' DeltaMarkerXAxisUnits and DeltaMarkerYAxisUnits, set in ConfigureXAxis and
            ' ConfigureYAxis, supply the units text for this delta readout.
            mGraph.ShowDeltaMarkerValues = True
            mGraph.DeltaMarkerLabel = "Delta: "
            mGraph.Markers.Add(mGraphMarkerA)
            mGraph.Markers.Add(mGraphMarkerB)
            If mMarkerAPosition > mGraph.X_Axis.Finish Then mMarkerAPosition = mGraph.X_Axis.Start + (mGraph.X_Axis.Finish - mGraph.X_Axis.Start) / 3
            If mMarkerAPosition < mGraph.X_Axis.Start Then mMarkerAPosition = mGraph.X_Axis.Start + (mGraph.X_Axis.Finish - mGraph.X_Axis.Start) / 3
            If mMarkerBPosition > mGraph.X_Axis.Finish Then mMarkerBPosition = mGraph.X_Axis.Start + (mGraph.X_Axis.Finish - mGraph.X_Axis.Start) / 3 * 2
            If mMarkerBPosition < mGraph.X_Axis.Start Then mMarkerBPosition = mGraph.X_Axis.Start + (mGraph.X_Axis.Finish - mGraph.X_Axis.Start) / 3 * 2
            mGraphMarkerA.Position = mMarkerAPosition
            mGraphMarkerB.Position = mMarkerBPosition
        End If
    End Sub

    ''' <summary>
    ''' Opens the marker dialog with the current positions and the X units text for the mode, then
    ''' reads back the enabled flag and both positions. Positions outside the X axis are clamped to
    ''' the nearest end, unlike ConfigureMarkers, which moves them to a third of the span. The
    ''' markers are then rebuilt and the graph redrawn.
    ''' </summary>
    Private Sub ConfigureMarkersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfigureMarkersToolStripMenuItem.Click
        Dim lGraphicalMeasurementResultMarkerConfigurationForm As GraphicalMeasurementResultMarkerConfigurationForm = Nothing
        Dim lMarkerAPosition As Double = mGraphMarkerA.Position
        Dim lMarkerBPosition As Double = mGraphMarkerB.Position

        Select Case mDataMode
            Case DataMode.FrequencyResponse
                lGraphicalMeasurementResultMarkerConfigurationForm = New GraphicalMeasurementResultMarkerConfigurationForm(mMarkersEnabled, lMarkerAPosition, lMarkerBPosition, mFrequencyResponseMeasurementXAxisUnits)
            Case DataMode.FFT
                ' FFT passes the frequency response units constant, which holds the same kHz text
                ' as the FFT one.
                lGraphicalMeasurementResultMarkerConfigurationForm = New GraphicalMeasurementResultMarkerConfigurationForm(mMarkersEnabled, lMarkerAPosition, lMarkerBPosition, mFrequencyResponseMeasurementXAxisUnits)
            Case DataMode.ThdPlusNvsLevel
                lGraphicalMeasurementResultMarkerConfigurationForm = New GraphicalMeasurementResultMarkerConfigurationForm(mMarkersEnabled, lMarkerAPosition, lMarkerBPosition, ConversionFunctions.ConvertLevelUnitsToText(mThdPlusNvsLevelMeasurementXAxisUnits))
            Case DataMode.ThdPlusNvsFrequency
                lGraphicalMeasurementResultMarkerConfigurationForm = New GraphicalMeasurementResultMarkerConfigurationForm(mMarkersEnabled, lMarkerAPosition, lMarkerBPosition, mThdPlusNvsFrequencyMeasurementXAxisUnits)
        End Select

        ' The stored state takes the dialog's properties as they stand after ShowDialog returns.
        lGraphicalMeasurementResultMarkerConfigurationForm.ShowDialog()
        mMarkersEnabled = lGraphicalMeasurementResultMarkerConfigurationForm.MarkersEnabled
        mMarkerAPosition = lGraphicalMeasurementResultMarkerConfigurationForm.MarkerAPosition
        mMarkerBPosition = lGraphicalMeasurementResultMarkerConfigurationForm.MarkerBPosition
        lGraphicalMeasurementResultMarkerConfigurationForm.Dispose()
        If mMarkerAPosition < mGraph.X_Axis.Start Then mMarkerAPosition = mGraph.X_Axis.Start
        If mMarkerAPosition > mGraph.X_Axis.Finish Then mMarkerAPosition = mGraph.X_Axis.Finish
        If mMarkerBPosition < mGraph.X_Axis.Start Then mMarkerBPosition = mGraph.X_Axis.Start
        If mMarkerBPosition > mGraph.X_Axis.Finish Then mMarkerBPosition = mGraph.X_Axis.Finish
        ConfigureMarkers()
        mGraph.Refresh()
    End Sub

    ''' <summary>
    ''' Replaces the X axis with a new one built from the stored start, finish, step and scale, with
    ''' the label and units for the mode. Linear axes label themselves, while logarithmic axes use
    ''' the fixed kHz label set. Because the axis object is replaced, a scale picked from the X
    ''' scale menu does not survive the next call.
    ''' </summary>
    Private Sub ConfigureXAxis()
        Dim lAxisLabel As String = Nothing
        Dim lAxisStart As Single
        Dim lAxisFinish As Single
        Dim lAxisUnits As String = Nothing
        Dim lDeltaAxisUnits As String
        lAxisStart = 0
        lAxisFinish = 0
        lDeltaAxisUnits = ""

        Select Case mDataMode
            Case DataMode.FrequencyResponse
                lAxisLabel = mFrequencyResponseMeasurementXAxisLabel
                lAxisUnits = mFrequencyResponseMeasurementXAxisUnits
                lDeltaAxisUnits = mFrequencyResponseMeasurementXAxisUnits.ToString
            Case DataMode.FFT
                lAxisLabel = mFftMeasurementXAxisLabel
                lAxisUnits = mFftMeasurementXAxisUnits
                lDeltaAxisUnits = mFftMeasurementXAxisUnits.ToString
            Case DataMode.ThdPlusNvsFrequency
                lAxisLabel = mThdPlusNvsFrequencyMeasurementXAxisLabel
                lAxisUnits = mThdPlusNvsFrequencyMeasurementXAxisUnits
                lDeltaAxisUnits = mThdPlusNvsFrequencyMeasurementXAxisUnits.ToString
            Case DataMode.ThdPlusNvsLevel
                lAxisLabel = mThdPlusNvsLevelMeasurementXAxisLabel
                lAxisUnits = ConversionFunctions.ConvertLevelUnitsToText(mThdPlusNvsLevelMeasurementXAxisUnits)
                ' The difference between two dBFS or two dBr levels is in dB, so the delta readout
                ' uses "dB" for those units.
                If mThdPlusNvsLevelMeasurementXAxisUnits = MeasurementLevelUnits.dBFS Or mThdPlusNvsLevelMeasurementXAxisUnits = MeasurementLevelUnits.dBr Then
                    lDeltaAxisUnits = "dB"
                Else
                    lDeltaAxisUnits = ConversionFunctions.ConvertLevelUnitsToText(mThdPlusNvsLevelMeasurementXAxisUnits)
                End If
        End Select

        If mGraphXAxisScale = FrequencyResponseMeasurementFrequencyScale.Linear Then
            mGraph.X_Axis = New Graphs.Axis(lAxisLabel, mGraphXAxisStart, mGraphXAxisFinish, mGraphXAxisStep, Graphs.Axis.ScaleType.Linear)
            mGraph.X_Axis.AutoLabel = True
        Else
            mGraph.X_Axis = New Graphs.Axis(lAxisLabel, mGraphXAxisStart, mGraphXAxisFinish, mGraphXAxisStep, Graphs.Axis.ScaleType.Logarithmic)
            mGraph.X_Axis.AutoLabel = False
            mGraph.X_Axis.LabelCollection = mLogScaleLabelCollection
        End If
        mGraph.X_Axis.Units = lAxisUnits

        mGraph.X_Axis.AxisFont = mAxisFont
        mGraph.DeltaMarkerXAxisUnits = lDeltaAxisUnits
    End Sub

    ''' <summary>
    ''' Picks the Y label and units text for the mode, optionally rebuilds the axis range, and sets
    ''' the delta readout units. The delta units default to "dB" and switch to the percent text when
    ''' THD+N results are in percent. With SetScale False, only the units text on the existing axis
    ''' changes.
    ''' </summary>
    Private Sub ConfigureYAxis(ByVal SetScale As Boolean)
        Dim lAxisLabel As String = Nothing
        Dim lAxisUnitsLabel As String = Nothing
        Dim lDeltaAxisUnits As String = "dB"

        Select Case mDataMode
            Case DataMode.FrequencyResponse
                lAxisLabel = mFrequencyResponseMeasurementYAxisLabel
                lAxisUnitsLabel = ConversionFunctions.ConvertLevelUnitsToText(MeasurementLevelUnits.dBr)
            Case DataMode.FFT
                lAxisLabel = mFftMeasurementYAxisLabel
                ' FFT units follow the Bluetooth role. dBFS is used for the A2DP source, the
                ' PhoneException target of an HF audio gateway and the Mic function. dBV is used
                ' for the A2DP sink, antenna and loudspeaker targets, the Loudspeaker function and
                ' the non-Bluetooth path. A combination not listed leaves the units text Nothing.
                If mBluetoothConfiguration.bluetoothConnectionEnabled Then
                    Select Case mBluetoothProfile.profileType
                        Case BluetoothProfileType.A2dp
                            Select Case mBluetoothProfile.a2dpTestSetRole
                                Case A2dpTestSetRole.Source
                                    lAxisUnitsLabel = mFftMeasurementYAxisUnitsdBFS
                                Case A2dpTestSetRole.Sink
                                    lAxisUnitsLabel = mFftMeasurementYAxisUnitsdBV
                            End Select
                        Case BluetoothProfileType.Hs, BluetoothProfileType.Hf
                            Select Case mBluetoothProfile.hsHfTestSetRole
                                Case HsHfTestSetRole.HfAudioGateWay
                                    Select Case mBluetoothProfile.dutMeasurementTarget
                                        Case DutMeasurementTarget.PhoneException
                                            lAxisUnitsLabel = mFftMeasurementYAxisUnitsdBFS
                                        Case DutMeasurementTarget.PhoneAntenna, DutMeasurementTarget.PhoneLoudspeaker
                                            lAxisUnitsLabel = mFftMeasurementYAxisUnitsdBV
                                    End Select
                                Case HsHfTestSetRole.HsHandsFree
                                    Select Case mBluetoothProfile.testSetFunction
                                        Case TestSetFunction.Mic
                                            lAxisUnitsLabel = mFftMeasurementYAxisUnitsdBFS
                                        Case TestSetFunction.Loudspeaker
                                            lAxisUnitsLabel = mFftMeasurementYAxisUnitsdBV
                                    End Select
                            End Select
                        Case BluetoothProfileType.BluetoothAnalogue
                            Select Case mBluetoothProfile.testSetFunction
                                Case TestSetFunction.Mic
                                    lAxisUnitsLabel = mFftMeasurementYAxisUnitsdBFS
                                Case TestSetFunction.Loudspeaker
                                    lAxisUnitsLabel = mFftMeasurementYAxisUnitsdBV
                            End Select
                    End Select
                Else
                    lAxisUnitsLabel = mFftMeasurementYAxisUnitsdBV
                End If
            Case DataMode.ThdPlusNvsFrequency
                lAxisLabel = mThdPlusNvsFrequencyMeasurementYAxisLabel
                lAxisUnitsLabel = ConversionFunctions.ConvertThdMeasurementResultUnitsToText(mThdPlusNvsFrequencyMeasurementYAxisUnits)
                If mThdPlusNvsFrequencyMeasurementYAxisUnits = ThdMeasurementResultUnits.Percent Then lDeltaAxisUnits = lAxisUnitsLabel
            Case DataMode.ThdPlusNvsLevel
                lAxisLabel = mThdPlusNvsLevelMeasurementYAxisLabel
                lAxisUnitsLabel = ConversionFunctions.ConvertThdMeasurementResultUnitsToText(mThdPlusNvsLevelMeasurementYAxisUnits)
                If mThdPlusNvsLevelMeasurementYAxisUnits = ThdMeasurementResultUnits.Percent Then lDeltaAxisUnits = lAxisUnitsLabel
        End Select

        If SetScale Then ConfigureYAxisScale(lAxisLabel, lAxisUnitsLabel)
        mGraph.Y_Axis.Units = lAxisUnitsLabel
        mGraph.DeltaMarkerYAxisUnits = lDeltaAxisUnits
    End Sub

    ''' <summary>
    ''' Computes the Y range from the reference line position, value and scale, always over ten
    ''' divisions. At Top the value is the upper end, so 20 with 20 per division gives 20 down to
    ''' -180. At Middle it is the centre, so 0 with 5 per division gives -25 to 25. At Bottom it is
    ''' the lower end. The axis runs from the upper end to the lower end with a negative step of one
    ''' division.
    ''' </summary>
    Private Sub ConfigureYAxisScale(ByVal axisLabel As String, ByVal axisUnitsLabel As String)
        Dim lAxisFinish As Double = 0
        Dim lAxisStart As Double = 0

        Select Case mYAxisReferenceLinePosition
            Case ReferenceLinePosition.Top
                lAxisFinish = mYAxisReferenceLineValue
                lAxisStart = lAxisFinish - (mNumberOfYAxisDivisions * mYAxisScalePerDivision)
            Case ReferenceLinePosition.Middle
                ' The Middle ends pass through CSng, so they carry only Single precision.
                lAxisFinish = CSng(mYAxisReferenceLineValue + ((mNumberOfYAxisDivisions / 2) * mYAxisScalePerDivision))
                lAxisStart = CSng(mYAxisReferenceLineValue - ((mNumberOfYAxisDivisions / 2) * mYAxisScalePerDivision))
            Case ReferenceLinePosition.Bottom
                lAxisStart = mYAxisReferenceLineValue
                lAxisFinish = lAxisStart + (mNumberOfYAxisDivisions * mYAxisScalePerDivision)
        End Select
        ' If the graph does not exist yet, the range is computed but nothing is applied.
        If mGraph IsNot Nothing Then
            mGraph.Y_Axis = New Graphs.Axis(axisLabel, lAxisFinish, lAxisStart, -((lAxisFinish - lAxisStart) / mNumberOfYAxisDivisions), Graphs.Axis.ScaleType.Linear)
            mGraph.Y_Axis.Units = axisUnitsLabel
            mGraph.Y_Axis.AxisFont = mAxisFont
        End If
    End Sub

    ''' <summary>
    ''' A user close only hides the form and cancels the close, so the owner keeps this instance and
    ''' its data and can show it again. Closes for other reasons, such as application shutdown, go
    ''' ahead.
    ''' </summary>
    Private Sub GraphicalResultsForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            Me.Visible = False
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' These On methods raise the public events with this form as sender. The result save passes
    ''' the chosen path, while the golden-trace and speaker calibration items pass an empty file
    ''' name.
    ''' </summary>
    Protected Sub OnMeasurementResultDataFileSaveRequested(ByVal e As FileAccessRequestedEventArgs)
        RaiseEvent MeasurementResultDataFileSaveRequested(Me, e)
    End Sub

    Protected Sub OnFreqRefDataFileSaveRequested(ByVal e As FileAccessRequestedEventArgs, ByVal LeftData As Boolean)
        RaiseEvent MeasurementReferenceDataFileSaveRequested(Me, e, LeftData)
    End Sub

    Protected Sub OnReferenceDataFileLoadRequested(ByVal e As FileAccessRequestedEventArgs)
        RaiseEvent ReferenceDataFileLoadRequested(Me, e)
    End Sub

    Protected Sub OnFreqDataSpeakerCalFileSaveRequested(ByVal e As FileAccessRequestedEventArgs, ByVal LeftData As Boolean)
        RaiseEvent SpeakerCalDataFileSaveRequested(Me, e, LeftData)
    End Sub

    Private Sub PrintMeasurementResultDataImageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintMeasurementResultDataImageToolStripMenuItem.Click
        mGraph.Print()
    End Sub

    ''' <summary>
    ''' Offers a JPEG save dialog and hands the chosen path to the graph control; a cancelled dialog
    ''' saves nothing.
    ''' </summary>
    Private Sub SaveMeasurementResultDataImageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveMeasurementResultDataImageToolStripMenuItem.Click
        Dim lSaveFileDialog As SaveFileDialog

        lSaveFileDialog = New SaveFileDialog
        With lSaveFileDialog
            .FileName = mDefaultJpegFileName
            .Filter = mJpegFileFilter
            .FilterIndex = 1
        End With
        If lSaveFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            mGraph.SaveImage(lSaveFileDialog.FileName)
        End If
        lSaveFileDialog = Nothing
    End Sub

    ''' <summary>
    ''' Asks for an XML file name and raises MeasurementResultDataFileSaveRequested with that path.
    ''' The form writes nothing itself, since the event carries only the path, and a cancelled
    ''' dialog raises no event.
    ''' </summary>
    Private Sub SaveMeasurementResultDataToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveMeasurementResultDataToolStripMenuItem.Click
        Dim lSaveFileDialog As SaveFileDialog
        Dim lFileAccessRequestedEventArgs As FileAccessRequestedEventArgs

        lSaveFileDialog = New SaveFileDialog
        With lSaveFileDialog
            .FileName = mDefaultResultDataFileName
            .Filter = mXmlExportFileFilter
            .FilterIndex = 1
        End With
        If lSaveFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            lFileAccessRequestedEventArgs = New FileAccessRequestedEventArgs(lSaveFileDialog.FileName)
            OnMeasurementResultDataFileSaveRequested(lFileAccessRequestedEventArgs)
            lFileAccessRequestedEventArgs = Nothing
        End If
        lSaveFileDialog = Nothing
    End Sub

    ''' <summary>
    ''' Places A at one third and B at two thirds of the X span, measured from zero. Example: an
    ''' axis from 5 to 6 gives 0.333 and 0.667, both below the start, so ConfigureMarkers then moves
    ''' them to 5.333 and 5.667.
    ''' </summary>
    Private Sub SetDefaultMarkerValues()
        Dim lMarkerStep As Double

        lMarkerStep = mGraphXAxisFinish - mGraphXAxisStart
        mMarkerAPosition = lMarkerStep / 3
        mMarkerBPosition = lMarkerStep / 3 * 2
    End Sub

    ''' <summary>
    ''' Puts the FFT sample rate in the title. With "48" and "kHz" the title becomes the
    ''' construction title followed by " - Sample Rate: 48 kHz"; it is rebuilt from mWindowTitle
    ''' each time, so it does not grow.
    ''' </summary>
    Private Sub UpdateSamplingRateIndicator(ByVal samplingFrequency As String, ByVal frequencyUnits As String)
        Text = mWindowTitle & " - Sample Rate: " & samplingFrequency & " " & frequencyUnits
    End Sub

    ''' <summary>
    ''' Switches the existing X axis to linear with automatic labels while keeping its range. The
    ''' markers are then rebuilt on the new scale.
    ''' </summary>
    Private Sub XAxisScaleLinearToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles XAxisScaleLinearToolStripMenuItem.Click
        mGraph.X_Axis.Scale = Graphs.Axis.ScaleType.Linear
        mGraph.X_Axis.AutoLabel = True
        ConfigureMarkers()
        mGraph.Refresh()
    End Sub

    ''' <summary>
    ''' Switches the existing X axis to logarithmic, using the fixed 0.02 to 20 kHz label set, and
    ''' rebuilds the markers.
    ''' </summary>
    Private Sub XAxisScaleLogarithmicToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles XAxisScaleLogarithmicToolStripMenuItem.Click
        mGraph.X_Axis.Scale = Graphs.Axis.ScaleType.Logarithmic
        mGraph.X_Axis.AutoLabel = False
        mGraph.X_Axis.LabelCollection = mLogScaleLabelCollection
        ConfigureMarkers()
        mGraph.Refresh()
    End Sub

    ''' <summary>
    ''' Fits the Y axis to the stored data. It gathers the minimum and maximum of the left channel,
    ''' of the right channel when stereo, and in frequency response mode of the displayed golden
    ''' trace's left channel. It then centres the reference line and picks a division size so that
    ''' ten divisions cover that range. With no points it returns and leaves the axis unchanged.
    ''' </summary>
    Private Sub YAxisAutoScaleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles YAxisAutoScaleToolStripMenuItem.Click
        Dim lScaleSet As Boolean

        Dim lScaleMinimum As Double = Double.MaxValue
        Dim lScaleMaximum As Double = Double.MinValue

        lScaleSet = False
        Select Case mDataMode
            Case DataMode.FrequencyResponse
                'if we are displaing Golden data also check that against lScaleMinimuim/Maximum
                If Not mFrequencyResponseMeasurementReferenceData.leftChannelResults Is Nothing AndAlso DisplayGoldenTraceToolStripMenuItem.Checked Then
                    For lPointIndex As Integer = 0 To mFrequencyResponseMeasurementReferenceData.TotalNumberOfSteps Step 1
                        lScaleSet = True

                        If mFrequencyResponseMeasurementReferenceData.leftChannelResults(lPointIndex) < lScaleMinimum Then
                            lScaleMinimum = mFrequencyResponseMeasurementReferenceData.leftChannelResults(lPointIndex)
                        End If

                        If mFrequencyResponseMeasurementReferenceData.leftChannelResults(lPointIndex) > lScaleMaximum Then
                            lScaleMaximum = mFrequencyResponseMeasurementReferenceData.leftChannelResults(lPointIndex)
                        End If
                        lScaleSet = True
                    Next lPointIndex
                End If

                ' Scans the first TotalNumberOfSteps entries of the stored arrays. Entries that no
                ' result has filled yet are still 0 and count toward the range.
                If mFrequencyResponseMeasurementResultData.TotalNumberOfSteps > 0 Then
                    For lPointIndex As Integer = 0 To mFrequencyResponseMeasurementResultData.TotalNumberOfSteps - 1 Step 1
                        lScaleSet = True
                        If mFrequencyResponseMeasurementResultData.leftChannelResults(lPointIndex) < lScaleMinimum Then
                            lScaleMinimum = mFrequencyResponseMeasurementResultData.leftChannelResults(lPointIndex)
                        End If
                        If mFrequencyResponseMeasurementResultData.leftChannelResults(lPointIndex) > lScaleMaximum Then
                            lScaleMaximum = mFrequencyResponseMeasurementResultData.leftChannelResults(lPointIndex)
                        End If
                        If mFrequencyResponseMeasurementResultData.stereo Then
                            If mFrequencyResponseMeasurementResultData.rightChannelResults(lPointIndex) < lScaleMinimum Then
                                lScaleMinimum = mFrequencyResponseMeasurementResultData.rightChannelResults(lPointIndex)
                            End If
                            If mFrequencyResponseMeasurementResultData.rightChannelResults(lPointIndex) > lScaleMaximum Then
                                lScaleMaximum = mFrequencyResponseMeasurementResultData.rightChannelResults(lPointIndex)
                            End If
                        End If
                    Next lPointIndex
                End If
            Case DataMode.FFT
                If Not mFftMeasurementResultData.leftChannelResults Is Nothing Then
                    ' An FFT result with no points leaves the axis untouched.
                    If mFftMeasurementResultData.numberOfPoints < 1 Then Exit Sub
                    For lPointIndex As Integer = 0 To UBound(mFftMeasurementResultData.leftChannelResults) Step 1
                        lScaleSet = True
                        If mFftMeasurementResultData.leftChannelResults(lPointIndex) < lScaleMinimum Then
                            lScaleMinimum = mFftMeasurementResultData.leftChannelResults(lPointIndex)
                        End If
                        If mFftMeasurementResultData.leftChannelResults(lPointIndex) > lScaleMaximum Then
                            lScaleMaximum = mFftMeasurementResultData.leftChannelResults(lPointIndex)
                        End If
                        ' The right channel is read only when the result is stereo and the array
                        ' exists. It uses the left channel's index, so it must be at least as
                        ' long.
                        If mFftMeasurementResultData.stereo And Not mFftMeasurementResultData.rightChannelResults Is Nothing Then
                            If mFftMeasurementResultData.rightChannelResults(lPointIndex) < lScaleMinimum Then
                                lScaleMinimum = mFftMeasurementResultData.rightChannelResults(lPointIndex)
                            End If
                            If mFftMeasurementResultData.rightChannelResults(lPointIndex) > lScaleMaximum Then
                                lScaleMaximum = mFftMeasurementResultData.rightChannelResults(lPointIndex)
                            End If
                        End If
                    Next lPointIndex
                End If
            Case DataMode.ThdPlusNvsFrequency
                If IsNothing(mThdPlusNvsFrequencyMeasurementResultData) Then Exit Sub
                If mThdPlusNvsFrequencyMeasurementResultData.NumberOfPoints < 1 Then Exit Sub
                For lPointIndex As Integer = 0 To mThdPlusNvsFrequencyMeasurementResultData.NumberOfPoints - 1 Step 1
                    lScaleSet = True
                    If mThdPlusNvsFrequencyMeasurementResultData.leftChannelResults(lPointIndex) < lScaleMinimum Then
                        lScaleMinimum = mThdPlusNvsFrequencyMeasurementResultData.leftChannelResults(lPointIndex)
                    End If
                    If mThdPlusNvsFrequencyMeasurementResultData.leftChannelResults(lPointIndex) > lScaleMaximum Then
                        lScaleMaximum = mThdPlusNvsFrequencyMeasurementResultData.leftChannelResults(lPointIndex)
                    End If
                    If mThdPlusNvsFrequencyMeasurementResultData.stereo Then
                        If mThdPlusNvsFrequencyMeasurementResultData.rightChannelResults(lPointIndex) < lScaleMinimum Then
                            lScaleMinimum = mThdPlusNvsFrequencyMeasurementResultData.rightChannelResults(lPointIndex)
                        End If
                        If mThdPlusNvsFrequencyMeasurementResultData.rightChannelResults(lPointIndex) > lScaleMaximum Then
                            lScaleMaximum = mThdPlusNvsFrequencyMeasurementResultData.rightChannelResults(lPointIndex)
                        End If
                    End If
                Next lPointIndex
            Case DataMode.ThdPlusNvsLevel
                If IsNothing(mThdPlusNvsLevelMeasurementResultData) Then Exit Sub
                If mThdPlusNvsLevelMeasurementResultData.NumberOfPoints < 1 Then Exit Sub
                For lPointIndex As Integer = 0 To mThdPlusNvsLevelMeasurementResultData.NumberOfPoints - 1 Step 1
                    lScaleSet = True
                    If mThdPlusNvsLevelMeasurementResultData.leftChannelResults(lPointIndex) < lScaleMinimum Then
                        lScaleMinimum = mThdPlusNvsLevelMeasurementResultData.leftChannelResults(lPointIndex)
                    End If
                    If mThdPlusNvsLevelMeasurementResultData.leftChannelResults(lPointIndex) > lScaleMaximum Then
                        lScaleMaximum = mThdPlusNvsLevelMeasurementResultData.leftChannelResults(lPointIndex)
                    End If
                    If mThdPlusNvsLevelMeasurementResultData.stereo Then
                        If mThdPlusNvsLevelMeasurementResultData.rightChannelResults(lPointIndex) < lScaleMinimum Then
                            lScaleMinimum = mThdPlusNvsLevelMeasurementResultData.rightChannelResults(lPointIndex)
                        End If
                        If mThdPlusNvsLevelMeasurementResultData.rightChannelResults(lPointIndex) > lScaleMaximum Then
                            lScaleMaximum = mThdPlusNvsLevelMeasurementResultData.rightChannelResults(lPointIndex)
                        End If
                    End If
                Next lPointIndex
        End Select

        If lScaleSet = False Then Exit Sub

        'if we have just one value make sure their some height to scale autoset to
        If lScaleMaximum - lScaleMinimum = 0 Then
            ' Example: a flat trace at 5 becomes 4.5 to 5.5.
            lScaleMaximum *= 1.1
            lScaleMinimum *= 0.9
        End If

        'limit max, min value to graph limitation
        mYAxisScalePerDivision = Graphs.GraphFunctions.CalcStepSize((lScaleMaximum - lScaleMinimum), mNumberOfYAxisDivisions)

        ' Whatever step the library returns for the range is clamped to 0.1 through 20.
        If mYAxisScalePerDivision < mGraphYAxisScalePerDivisionMin Then
            mYAxisScalePerDivision = mGraphYAxisScalePerDivisionMin
        ElseIf mYAxisScalePerDivision > mGraphYAxisScalePerDivisionMax Then
            mYAxisScalePerDivision = mGraphYAxisScalePerDivisionMax
        End If

        ' Auto scale always uses a middle reference line, so the value computed next is the centre
        ' of the axis.
        mYAxisReferenceLinePosition = ReferenceLinePosition.Middle

        ' The centre is the midpoint rounded to one decimal, then snapped to a whole number of
        ' divisions; CInt rounds halves to even. Example: with a step of 1 and data from -2.4 to
        ' 4.6, the midpoint 1.1 snaps to 1, giving an axis of -4 to 6.
        mYAxisReferenceLineValue = Math.Round(lScaleMaximum - ((lScaleMaximum - lScaleMinimum) / 2), 1)
        mYAxisReferenceLineValue = CInt(mYAxisReferenceLineValue / mYAxisScalePerDivision) * mYAxisScalePerDivision

        ' If the top of the snapped axis is below the maximum, the centre moves up one division at
        ' a time until the maximum is covered. Otherwise, if the bottom is above the minimum, it
        ' moves down. Example: centre 1, step 1, maximum 6.3: a top of 6 is too low, so the centre
        ' moves to 2 and the axis becomes -3 to 7.
        If Me.mYAxisReferenceLineValue + mYAxisScalePerDivision * (mNumberOfYAxisDivisions / 2) < lScaleMaximum Then
            While Me.mYAxisReferenceLineValue + mYAxisScalePerDivision * (mNumberOfYAxisDivisions / 2) < lScaleMaximum
                Me.mYAxisReferenceLineValue += mYAxisScalePerDivision
            End While
        ElseIf Me.mYAxisReferenceLineValue - mYAxisScalePerDivision * (mNumberOfYAxisDivisions / 2) > lScaleMinimum Then
            While Me.mYAxisReferenceLineValue - mYAxisScalePerDivision * (mNumberOfYAxisDivisions / 2) > lScaleMinimum
                Me.mYAxisReferenceLineValue -= mYAxisScalePerDivision
            End While
        End If

        ' Rebuilds the Y axis from the new reference line and scale.
        ConfigureYAxis(True)

        mGraph.Refresh()
    End Sub

    ''' <summary>
    ''' Opens the Y scale dialog with the current reference line position, value, scale and units
    ''' text, stores what it returns and rebuilds the axis. All four modes create the dialog the
    ''' same way.
    ''' </summary>
    Private Sub YAxisConfigureScaleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles YAxisConfigureScaleToolStripMenuItem.Click
        Dim lGraphicalMeasurementResultYAxisScaleConfigurationForm As GraphicalMeasurementResultYAxisScaleConfigurationForm = Nothing

        Select Case mDataMode
            Case DataMode.FrequencyResponse
                lGraphicalMeasurementResultYAxisScaleConfigurationForm = New GraphicalMeasurementResultYAxisScaleConfigurationForm(mYAxisReferenceLinePosition, mYAxisReferenceLineValue, mYAxisScalePerDivision, mGraph.Y_Axis.Units)
            Case DataMode.FFT
                lGraphicalMeasurementResultYAxisScaleConfigurationForm = New GraphicalMeasurementResultYAxisScaleConfigurationForm(mYAxisReferenceLinePosition, mYAxisReferenceLineValue, mYAxisScalePerDivision, mGraph.Y_Axis.Units)
            Case DataMode.ThdPlusNvsLevel
                lGraphicalMeasurementResultYAxisScaleConfigurationForm = New GraphicalMeasurementResultYAxisScaleConfigurationForm(mYAxisReferenceLinePosition, mYAxisReferenceLineValue, mYAxisScalePerDivision, mGraph.Y_Axis.Units)
            Case DataMode.ThdPlusNvsFrequency
                lGraphicalMeasurementResultYAxisScaleConfigurationForm = New GraphicalMeasurementResultYAxisScaleConfigurationForm(mYAxisReferenceLinePosition, mYAxisReferenceLineValue, mYAxisScalePerDivision, mGraph.Y_Axis.Units)
        End Select

        lGraphicalMeasurementResultYAxisScaleConfigurationForm.ShowDialog()
        mYAxisReferenceLinePosition = lGraphicalMeasurementResultYAxisScaleConfigurationForm.ReferenceLinePosition
        mYAxisReferenceLineValue = lGraphicalMeasurementResultYAxisScaleConfigurationForm.ReferenceLineValue
        mYAxisScalePerDivision = lGraphicalMeasurementResultYAxisScaleConfigurationForm.ScalePerDivision
        lGraphicalMeasurementResultYAxisScaleConfigurationForm.Dispose()
        ConfigureYAxis(True)
        mGraph.Refresh()
    End Sub

    ''' <summary>
    ''' Asks the owner to save the frequency response as golden trace data for the left channel
    ''' (True); the event arguments carry an empty file name.
    ''' </summary>
    Private Sub SaveLeftDataToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveLeftDataToolStripMenuItem.Click
        Dim lFileAccessRequestedEventArgs As FileAccessRequestedEventArgs

        lFileAccessRequestedEventArgs = New FileAccessRequestedEventArgs("")
        OnFreqRefDataFileSaveRequested(lFileAccessRequestedEventArgs, True)
    End Sub

    ''' <summary>
    ''' The same request for the right channel (False).
    ''' </summary>
    Private Sub SaveRightDataToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveRightDataToolStripMenuItem.Click
        Dim lFileAccessRequestedEventArgs As FileAccessRequestedEventArgs

        lFileAccessRequestedEventArgs = New FileAccessRequestedEventArgs("")
        OnFreqRefDataFileSaveRequested(lFileAccessRequestedEventArgs, False)
    End Sub

    ''' <summary>
    ''' Menu entry for loading a golden trace; the failure flag that LoadGoldenTrace returns is not
    ''' used here.
    ''' </summary>
    Private Sub LoadToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadToolStripMenuItem.Click
        LoadGoldenTrace()
    End Sub

    ''' <summary>
    ''' Raises ReferenceDataFileLoadRequested and returns the FileRequestFailed flag the handler
    ''' left in the arguments, so True means the load failed.
    ''' </summary>
    Private Function LoadGoldenTrace() As Boolean
        Dim lFileAccessRequestedEventArgs As FileAccessRequestedEventArgs

        lFileAccessRequestedEventArgs = New FileAccessRequestedEventArgs("")
        OnReferenceDataFileLoadRequested(lFileAccessRequestedEventArgs)
        Return lFileAccessRequestedEventArgs.FileRequestFailed
    End Function

    ''' <summary>
    ''' Toggles the golden trace. If no reference points are held yet, a load is requested first,
    ''' even when the click has just unticked the item; a failed load leaves the item unticked with
    ''' no redraw. Otherwise the reference's enabled flag follows the tick and the graph is redrawn.
    ''' </summary>
    Private Sub DisplayGoldenTraceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisplayGoldenTraceToolStripMenuItem.Click
        DisplayGoldenTraceToolStripMenuItem.Checked = Not DisplayGoldenTraceToolStripMenuItem.Checked
        If mFrequencyResponseMeasurementReferenceData.numberOfPoints = 0 AndAlso LoadGoldenTrace() Then
            DisplayGoldenTraceToolStripMenuItem.Checked = False
            Return
        End If
        mFrequencyResponseMeasurementReferenceData.enabled = DisplayGoldenTraceToolStripMenuItem.Checked
        DrawFrequencyResponseMeasurementResults()
    End Sub

    ''' <summary>
    ''' Speaker calibration save for the left channel (True); the next handler does the same for the
    ''' right channel (False). Both pass an empty file name.
    ''' </summary>
    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click
        Dim lFileAccessRequestedEventArgs As FileAccessRequestedEventArgs

        lFileAccessRequestedEventArgs = New FileAccessRequestedEventArgs("")
        OnFreqDataSpeakerCalFileSaveRequested(lFileAccessRequestedEventArgs, True)
    End Sub

    Private Sub SaveAsRightChannelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsRightChannelToolStripMenuItem.Click
        Dim lFileAccessRequestedEventArgs As FileAccessRequestedEventArgs

        lFileAccessRequestedEventArgs = New FileAccessRequestedEventArgs("")
        OnFreqDataSpeakerCalFileSaveRequested(lFileAccessRequestedEventArgs, False)
    End Sub

    ''' <summary>
    ''' Resize fires after the window state has changed. A maximise, or Normal state after a restore
    ''' command seen in WndProc, turns FFT updates back on. DoEvents first lets queued messages,
    ''' such as the repaint for the new size, run before updates resume.
    ''' </summary>
    Private Sub GraphicalMeasurementResultForm_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        If mDataMode = DataMode.FFT Then
            If WindowState = FormWindowState.Maximized Then
                Application.DoEvents()
                mAllowFftUpdate = True
            ElseIf mRestoringWindow AndAlso WindowState = FormWindowState.Normal Then
                Application.DoEvents()
                mAllowFftUpdate = True
                mRestoringWindow = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' A drag-resize suspends FFT updates until ResizeEnd.
    ''' </summary>
    Private Sub GraphicalMeasurementResultForm_ResizeBegin(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        If mDataMode = DataMode.FFT Then
            mAllowFftUpdate = False
        End If
    End Sub

    Private Sub GraphicalMeasurementResultForm_ResizeEnd(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        If mDataMode = DataMode.FFT Then
            Application.DoEvents()
            mAllowFftUpdate = True
        End If
    End Sub

    ''' <summary>
    ''' Catches system menu commands before the base procedure acts on them, so FFT updates are
    ''' already suspended when the window is maximised or restored. The Resize handler then turns
    ''' them back on.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = &H112 Then 'That's WM_SysCommand
            If mDataMode = DataMode.FFT Then
                If CInt(m.WParam) = &HF030 Then 'That's SC_MAXIMIZE
                    mAllowFftUpdate = False
                ElseIf CInt(m.WParam) = &HF120 Then 'That's SC_RESTORE
                    ' The flag is needed because after a restore the window ends in Normal state,
                    ' which the Resize handler could not otherwise tell apart from an ordinary
                    ' resize.
                    mRestoringWindow = True
                    mAllowFftUpdate = False
                End If
            End If
        End If

        ' Every message, including the ones handled above, still goes on to the base window
        ' procedure.
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Units text for the THD+N vs frequency reference label; units not listed give an empty
    ''' string.
    ''' </summary>
    Private Function LevelMeasurementUnitsToString(ByVal units As Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase.MeasurementLevelUnits) As String
        Select Case units
            Case MeasurementLevelUnits.milliVolts
                Return "mV"
            Case MeasurementLevelUnits.Volts
                Return "V"
            Case MeasurementLevelUnits.dBFS
                Return mFftMeasurementYAxisUnitsdBFS
            Case MeasurementLevelUnits.dBr
                Return "dBr"
            Case Else
                Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' Units text for the THD+N vs level reference label; anything other than Hz or kHz gives an
    ''' empty string.
    ''' </summary>
    Private Function FrequencyUnitsToString(ByVal units As Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase.MeasurementFrequencyUnits) As String
        Select Case units
            Case MeasurementFrequencyUnits.Hz
                Return "Hz"
            Case MeasurementFrequencyUnits.kHz
                Return "kHz"
            Case Else
                Return String.Empty
        End Select
    End Function

#Region "INTERFACE"

    ''' <summary>
    ''' Drops the stored frequency response and THD+N results and every series on the graph, and
    ''' hides both labels. Stored FFT data and the golden-trace reference are kept.
    ''' </summary>
    Public Sub ClearMeasurementResults()
        mThdPlusNvsFrequencyMeasurementResultData = Nothing
        mThdPlusNvsLevelMeasurementResultData = Nothing
        mFrequencyResponseMeasurementResultData = Nothing
        ReferenceLabel.Visible = False
        AveragingLabel.Visible = False

        mGraph.DataSeries.Clear()
        mGraph.Update()
        mGraph.Refresh()
    End Sub

    ''' <summary>
    ''' Stores the Bluetooth settings read by ConfigureFromMeasurementConfiguration, ConfigureYAxis
    ''' and the frequency response reference label. Nothing is redrawn until one of those runs.
    ''' </summary>
    Public Sub UpdateBluetoothConfiguration(ByVal bluetoothConfiguration As BluetoothConfiguration)
        mBluetoothConfiguration = bluetoothConfiguration
    End Sub


    ''' <summary>
    ''' Stores the profile whose type and roles choose the FFT X span and the units text; like the
    ''' configuration, it takes effect at the next configure or update.
    ''' </summary>
    Public Sub UpdateBluetoothProfile(ByVal bluetoothProfile As BluetoothProfileConfiguration)
        mBluetoothProfile = bluetoothProfile
    End Sub


    ''' <summary>
    ''' Replaces the FFT plot with a new result. A result is skipped while a resize is in progress,
    ''' or when it arrives sooner than the last processing time plus 5 ms; if the last redraw took
    ''' 40 ms, a result 30 ms later is dropped. Processing time is measured from acceptance to the
    ''' end of the method, even for results with no points.
    ''' </summary>
    Public Sub UpdateFftMeasurementResults(ByVal fftMeasurementResult As FftMeasurementResult)
        Dim lFftMeasurementUpdatedTimeStamp As DateTime = Now
        Dim lUpdateInterval As TimeSpan = lFftMeasurementUpdatedTimeStamp - mFftMeasurementUpdatedTimeStamp

        If mAllowFftUpdate = False Then Exit Sub
        If lUpdateInterval.Duration < mUpdateFftMeasurementProcessingDuration + TimeSpan.FromMilliseconds(5) Then Exit Sub
        ' The acceptance time is recorded before drawing, so the duration stored at the end covers
        ' this update's processing.
        mFftMeasurementUpdatedTimeStamp = lFftMeasurementUpdatedTimeStamp

        ' A result with no points leaves the previous plot in place.
        If fftMeasurementResult.numberOfPoints > 0 Then
            mFftMeasurementResultData = New FftMeasurementResult

            mFftMeasurementResultData = fftMeasurementResult

            mGraph.DataSeries.Clear()

            Dim lSample_Rate As String
            Dim lSamplingFrequencyUnits As String
            Dim lStartFrequency As Single = 0

            ' The first FFT bin is skipped: point i takes bin i+1, so a result with N points plots
            ' N-1 points, at indices 0 to N-2. The loop runs to UBound(frequencyPoints) - 1, which
            ' matches the series size when frequencyPoints holds numberOfPoints entries. A bin at
            ' 500 Hz plots at 0.5 kHz.
            mLeftChannelDataSeries = New Graphs.Series(mLeftChannelDataSeriesColour, fftMeasurementResult.numberOfPoints - 2, mLeftChannelDataSeriesName)
            For i As Integer = 0 To UBound(fftMeasurementResult.frequencyPoints) - 1
                mLeftChannelDataSeries.Points(i).X = fftMeasurementResult.frequencyPoints(i + 1) / mFrequencyHzTokHzDivisor
                mLeftChannelDataSeries.Points(i).Y = fftMeasurementResult.leftChannelResults(i + 1)
            Next i

            mLeftChannelDataSeries.DisplayDetails = True
            mGraph.DataSeries.Add(mLeftChannelDataSeries)

            ' The right channel is added only for stereo results, using the same frequency points
            ' and skipping the first bin in the same way.
            If fftMeasurementResult.stereo = True Then
                mRightChannelDataSeries = New Graphs.Series(mRightChannelDataSeriesColour, fftMeasurementResult.numberOfPoints - 2, mRightChannelDataSeriesName)
                For i As Integer = 0 To UBound(fftMeasurementResult.frequencyPoints) - 1
                    mRightChannelDataSeries.Points(i).X = fftMeasurementResult.frequencyPoints(i + 1) / mFrequencyHzTokHzDivisor
                    mRightChannelDataSeries.Points(i).Y = fftMeasurementResult.rightChannelResults(i + 1)
                Next i
                mRightChannelDataSeries.DisplayDetails = True
                mGraph.DataSeries.Add(mRightChannelDataSeries)
            End If

            lSample_Rate = ""
            lSamplingFrequencyUnits = ""
            ' Splits the sampling frequency into a number string and a unit string for the title.
            ConversionFunctions.ConvertFrequencyNumericToStringWithMultiplier(fftMeasurementResult.samplingFrequency, lSample_Rate, lSamplingFrequencyUnits)
            UpdateSamplingRateIndicator(lSample_Rate, lSamplingFrequencyUnits)
            mGraph.Update()
            mGraph.Refresh()
        End If

        mUpdateFftMeasurementProcessingDuration = Now - mFftMeasurementUpdatedTimeStamp
    End Sub

    ''' <summary>
    ''' Merges a frequency response result into the stored data and redraws. Each call's first
    ''' numberOfPoints values overwrite the same indices in the stored arrays. The arrays are sized
    ''' once, while frequencyValues is Nothing, and maxindex keeps the largest point count seen;
    ''' DrawFrequencyResponseMeasurementResults plots that many points.
    ''' </summary>
    Public Sub UpdateFrequencyResponseMeasurementResults(ByVal frequencyResponseMeasurementResult As FrequencyResponseMeasurementResult)
        mFrequencyResponseMeasurementResultData.stereo = frequencyResponseMeasurementResult.stereo

        ' Reference label units default to mV. They become dBFS for the A2DP source role, the
        ' PhoneException target and the Mic function; cases that set only the left units leave the
        ' right at mV.
        Dim lLeftChannelUnits As String = "mV"
        Dim lRightChannelUnits As String = "mV"

        If mBluetoothConfiguration.bluetoothConnectionEnabled Then
            Select Case mBluetoothProfile.profileType
                Case BluetoothProfileType.A2dp
                    Select Case mBluetoothProfile.a2dpTestSetRole
                        Case A2dpTestSetRole.Source
                            lLeftChannelUnits = mFftMeasurementYAxisUnitsdBFS
                            lRightChannelUnits = mFftMeasurementYAxisUnitsdBFS
                        Case A2dpTestSetRole.Sink
                            lLeftChannelUnits = "mV"
                            lRightChannelUnits = "mV"
                    End Select
                Case BluetoothProfileType.Hs, BluetoothProfileType.Hf
                    Select Case mBluetoothProfile.hsHfTestSetRole
                        Case HsHfTestSetRole.HfAudioGateWay
                            Select Case mBluetoothProfile.dutMeasurementTarget
                                Case DutMeasurementTarget.PhoneException
                                    lLeftChannelUnits = mFftMeasurementYAxisUnitsdBFS
                                Case DutMeasurementTarget.PhoneAntenna
                                    lLeftChannelUnits = "mV"
                                Case DutMeasurementTarget.PhoneLoudspeaker
                                    lLeftChannelUnits = "mV"
                                    lRightChannelUnits = "mV"
                            End Select
                        Case HsHfTestSetRole.HsHandsFree
                            Select Case mBluetoothProfile.testSetFunction
                                Case TestSetFunction.Mic
                                    lLeftChannelUnits = mFftMeasurementYAxisUnitsdBFS
                                Case TestSetFunction.Loudspeaker
                                    lLeftChannelUnits = "mV"
                            End Select
                    End Select
                Case BluetoothProfileType.BluetoothAnalogue
                    Select Case mBluetoothProfile.testSetFunction
                        Case TestSetFunction.Mic
                            lLeftChannelUnits = mFftMeasurementYAxisUnitsdBFS
                        Case TestSetFunction.Loudspeaker
                            Select Case mBluetoothProfile.dutMeasurementTarget
                                Case DutMeasurementTarget.PhoneException
                                    lLeftChannelUnits = mFftMeasurementYAxisUnitsdBFS
                                Case DutMeasurementTarget.PhoneAntenna
                                    lLeftChannelUnits = "mV"
                                Case DutMeasurementTarget.PhoneLoudspeaker
                                    lLeftChannelUnits = "mV"
                                    lRightChannelUnits = "mV"
                            End Select
                    End Select
            End Select
        Else
            ' Without Bluetooth, each channel's reference units choose between mV and V. IIf
            ' returns Object, hence ToString.
            lLeftChannelUnits = IIf(frequencyResponseMeasurementResult.leftChannelRefUnits = MeasurementLevelUnits.milliVolts, "mV", "V").ToString
            lRightChannelUnits = IIf(frequencyResponseMeasurementResult.rightChannelRefUnits = MeasurementLevelUnits.milliVolts, "mV", "V").ToString
        End If

        ' Example stereo label: "Reference Frequency Level: Left 250 mV / Right 248 mV".
        If frequencyResponseMeasurementResult.stereo Then
            ReferenceLabel.Text = String.Format("Reference Frequency Level: Left {0} {1} / Right {2} {3}", frequencyResponseMeasurementResult.leftChannelReference, lLeftChannelUnits, frequencyResponseMeasurementResult.rightChannelReference, lRightChannelUnits)
        Else
            ReferenceLabel.Text = String.Format("Reference Frequency Level: {0} {1}", frequencyResponseMeasurementResult.leftChannelReference, lLeftChannelUnits)
        End If
        ReferenceLabel.Visible = True

        ' Averaging progress is shown as count over size, for example "Average: 3 / 10"; a size of
        ' 0 hides the label.
        If frequencyResponseMeasurementResult.avgSize > 0 Then
            AveragingLabel.Visible = True
            AveragingLabel.Text = String.Format("Average: {0} / {1}", frequencyResponseMeasurementResult.avgCount, frequencyResponseMeasurementResult.avgSize)
        Else
            AveragingLabel.Visible = False
        End If

        mFrequencyResponseMeasurementResultData.numberOfPoints = frequencyResponseMeasurementResult.numberOfPoints
        mFrequencyResponseMeasurementResultData.TotalNumberOfSteps = frequencyResponseMeasurementResult.TotalNumberOfSteps
        ' ReDim to TotalNumberOfSteps gives indices 0 through TotalNumberOfSteps. Later results
        ' must stay within that size until the stored data is reset, because the arrays are not
        ' resized again.
        If mFrequencyResponseMeasurementResultData.frequencyValues Is Nothing Then
            ReDim mFrequencyResponseMeasurementResultData.leftChannelResults(frequencyResponseMeasurementResult.TotalNumberOfSteps)
            ReDim mFrequencyResponseMeasurementResultData.rightChannelResults(frequencyResponseMeasurementResult.TotalNumberOfSteps)
            ReDim mFrequencyResponseMeasurementResultData.frequencyValues(frequencyResponseMeasurementResult.TotalNumberOfSteps)
            mFrequencyResponseMeasurementResultData.maxindex = frequencyResponseMeasurementResult.numberOfPoints
        ElseIf frequencyResponseMeasurementResult.numberOfPoints > mFrequencyResponseMeasurementResultData.maxindex Then
            mFrequencyResponseMeasurementResultData.maxindex = frequencyResponseMeasurementResult.numberOfPoints
        End If

        ' Copies only this result's points; higher indices keep whatever earlier calls stored.
        For i As Integer = 0 To frequencyResponseMeasurementResult.numberOfPoints - 1
            mFrequencyResponseMeasurementResultData.leftChannelResults(i) = frequencyResponseMeasurementResult.leftChannelResults(i)
            mFrequencyResponseMeasurementResultData.rightChannelResults(i) = frequencyResponseMeasurementResult.rightChannelResults(i)
            mFrequencyResponseMeasurementResultData.frequencyValues(i) = frequencyResponseMeasurementResult.frequencyValues(i)
        Next i

        DrawFrequencyResponseMeasurementResults()
    End Sub

    ''' <summary>
    ''' Replaces the golden-trace reference with new data but keeps the current display flag, so
    ''' loading a trace does not switch its display on or off. It then redraws.
    ''' </summary>
    Public Sub UpdateFrequencyResponseMeasurementReference(ByVal frequencyMeasurementReference As FrequencyResponseMeasurementResult)
        Dim lReferenceEnabled As Boolean = mFrequencyResponseMeasurementReferenceData.enabled

        mFrequencyResponseMeasurementReferenceData = frequencyMeasurementReference
        mFrequencyResponseMeasurementReferenceData.enabled = lReferenceEnabled

        DrawFrequencyResponseMeasurementResults()
    End Sub

    ''' <summary>
    ''' Rebuilds the frequency response graph from the stored data: the limit lines, the left
    ''' channel, the right channel for stereo results and the golden trace while Display is ticked.
    ''' Frequencies arrive in Hz and are plotted in kHz.
    ''' </summary>
    Private Sub DrawFrequencyResponseMeasurementResults()
        ' Clearing first stops repeated redraws from stacking series; limit lines are then added
        ' before the data.
        mGraph.DataSeries.Clear()
        ConfigureLimits()

        With mFrequencyResponseMeasurementResultData
            ' The result uses maxindex as its point count, while the reference uses its own
            ' numberOfPoints. AddFrequencyResponseDataSeries returns Nothing when there are no
            ' points, so the left and right series fields can be Nothing afterwards.
            mLeftChannelDataSeries = AddFrequencyResponseDataSeries(mLeftChannelDataSeriesColour, mLeftChannelDataSeriesName, .maxindex, .frequencyValues, .leftChannelResults)
            If .stereo Then
                mRightChannelDataSeries = AddFrequencyResponseDataSeries(mRightChannelDataSeriesColour, mRightChannelDataSeriesName, .maxindex, .frequencyValues, .rightChannelResults)
            End If
        End With
        With mFrequencyResponseMeasurementReferenceData
            If .enabled Then
                AddFrequencyResponseDataSeries(mReferenceDataSeriesColour, "Ref " & mLeftChannelDataSeriesName, .numberOfPoints, .frequencyValues, .leftChannelResults)
                If .stereo Then
                    AddFrequencyResponseDataSeries(mReferenceDataSeriesColour, "Ref " & mRightChannelDataSeriesName, .numberOfPoints, .frequencyValues, .rightChannelResults)
                End If
            End If
        End With

        mGraph.Update()
        mGraph.Refresh()
    End Sub

    ''' <summary>
    ''' Adds the first numberOfPoints points as a series; returns Nothing and adds nothing when
    ''' there are no points.
    ''' </summary>
    Private Function AddFrequencyResponseDataSeries(ByVal colour As Color, ByVal name As String, ByVal numberOfPoints As Integer, ByVal frequencyValues() As Double, ByVal results() As Double) As Graphs.Series
        If numberOfPoints < 1 OrElse frequencyValues Is Nothing OrElse results Is Nothing Then Return Nothing

        ' The second argument is the last point index. Example: three points at 20, 1000 and 20000
        ' Hz plot at 0.02, 1 and 20 kHz.
        Dim lDataSeries As New Graphs.Series(colour, numberOfPoints - 1, name)
        For i As Integer = 0 To numberOfPoints - 1
            lDataSeries.Points(i).X = frequencyValues(i) / mFrequencyHzTokHzDivisor
            lDataSeries.Points(i).Y = results(i)
        Next i
        lDataSeries.DisplayDetails = True
        mGraph.DataSeries.Add(lDataSeries)
        Return lDataSeries
    End Function

    ''' <summary>
    ''' Gives the owner the stored frequency response data, including maxindex and the arrays as
    ''' filled so far.
    ''' </summary>
    Public Function GetFrequencyResponseMeasurementResults() As FrequencyResponseMeasurementResult
        Return mFrequencyResponseMeasurementResultData
    End Function

    ''' <summary>
    ''' Enables or disables the image save, result save, reference load and speaker calibration menu
    ''' items together.
    ''' </summary>
    Public Sub MenuSaveEnable(ByVal state As Boolean)
        SaveMeasurementResultDataImageToolStripMenuItem.Enabled = state
        SaveMeasurementResultDataToolStripMenuItem.Enabled = state
        LoadRefToolStripMenuItem.Enabled = state
        SaveSpeakerCalToolStripMenuItem.Enabled = state
    End Sub

    ''' <summary>
    ''' Applies a new configuration unless validateOnly is set, in which case nothing changes. The
    ''' steps run in order: store the configuration, derive axis values, clear results, rebuild the
    ''' X axis, update the Y units, rebuild markers against the new X axis, and add limit lines.
    ''' ConfigureYAxis(False) keeps the existing Y range, which follows the new defaults only when a
    ''' THD+N result units change was detected.
    ''' </summary>
    Public Sub UpdateMeasurementConfiguration(ByVal measurementConfiguration As MeasurementConfiguration, ByVal validateOnly As Boolean)
        If validateOnly Then Exit Sub

        mMeasurementConfiguration = measurementConfiguration
        ConfigureFromMeasurementConfiguration()
        ClearMeasurementResults()
        ConfigureXAxis()
        ConfigureYAxis(False)
        ConfigureMarkers()
        ConfigureLimits()
        mGraph.Refresh()
    End Sub

    Public Sub updateTestSetConfiguration(ByVal testSetConfig As TestSetConfiguration)
        'Window needs constructing in order to access conversion functions etc., but actually All the things it might need to Store
        'as Test Set Config are already dealt with at a higher level. So here it simply ignores any input.
    End Sub

    ''' <summary>
    ''' Stores a THD+N vs frequency result, sets the averaging and reference labels, and redraws
    ''' both channels plus a red tick at the newest frequency. The arrays are sized to
    ''' totalNumberOfSteps + 1 entries on the first result, while frequencyValues is Nothing.
    ''' </summary>
    Public Sub UpdateThdPlusNvsFrequencyMeasurementResults(ByVal thdPlusNvsFrequencyMeasurementResult As ThdPlusNvsFrequencyMeasurementResult)
        ' Static locals in an instance method are kept per form between calls. sMaxPointCount is the
        ' highest point count seen since the arrays were sized, and it sets how many points are
        ' plotted.
        Static sMaxPointCount As Integer
        mThdPlusNvsFrequencyMeasurementResultData.stereo = thdPlusNvsFrequencyMeasurementResult.stereo

        If thdPlusNvsFrequencyMeasurementResult.avgSize > 0 Then
            AveragingLabel.Visible = True
            AveragingLabel.Text = String.Format("Average: {0} / {1}", thdPlusNvsFrequencyMeasurementResult.avgCount, thdPlusNvsFrequencyMeasurementResult.avgSize)
        Else
            AveragingLabel.Visible = False
        End If

        mThdPlusNvsFrequencyMeasurementResultData.NumberOfPoints = thdPlusNvsFrequencyMeasurementResult.NumberOfPoints
        If mThdPlusNvsFrequencyMeasurementResultData.frequencyValues Is Nothing Then
            ReDim mThdPlusNvsFrequencyMeasurementResultData.leftChannelResults(thdPlusNvsFrequencyMeasurementResult.totalNumberOfSteps)
            ReDim mThdPlusNvsFrequencyMeasurementResultData.rightChannelResults(thdPlusNvsFrequencyMeasurementResult.totalNumberOfSteps)
            ReDim mThdPlusNvsFrequencyMeasurementResultData.frequencyValues(thdPlusNvsFrequencyMeasurementResult.totalNumberOfSteps)
            sMaxPointCount = thdPlusNvsFrequencyMeasurementResult.NumberOfPoints
        ElseIf thdPlusNvsFrequencyMeasurementResult.NumberOfPoints > sMaxPointCount Then
            sMaxPointCount = thdPlusNvsFrequencyMeasurementResult.NumberOfPoints
        End If
        For i As Integer = 0 To thdPlusNvsFrequencyMeasurementResult.NumberOfPoints - 1
            mThdPlusNvsFrequencyMeasurementResultData.leftChannelResults(i) = thdPlusNvsFrequencyMeasurementResult.leftChannelResults(i)
            mThdPlusNvsFrequencyMeasurementResultData.rightChannelResults(i) = thdPlusNvsFrequencyMeasurementResult.rightChannelResults(i)
            mThdPlusNvsFrequencyMeasurementResultData.frequencyValues(i) = thdPlusNvsFrequencyMeasurementResult.frequencyValues(i)
        Next i

        ' The label shows the configured level string and its units, for example "Reference Level:
        ' 1 V".
        Dim lLevel As String = mMeasurementConfiguration.thdPlusNvsFrequencyMeasurementConfiguration.level
        Dim lLevelUnits As String = LevelMeasurementUnitsToString(mMeasurementConfiguration.thdPlusNvsFrequencyMeasurementConfiguration.levelUnits)

        ReferenceLabel.Text = String.Format("Reference Level: {0} {1}", lLevel, lLevelUnits)
        ReferenceLabel.Visible = True

        ' Every series is cleared, including the previous update tick, before the new ones are
        ' added.
        mGraph.DataSeries.Clear()

        ' This plots sMaxPointCount points, so on a repeated sweep the entries beyond the newest point
        ' still show the previous pass.
        mLeftChannelDataSeries = New Graphs.Series(mLeftChannelDataSeriesColour, sMaxPointCount - 1, mLeftChannelDataSeriesName)

        For i As Integer = 0 To sMaxPointCount - 1
            mLeftChannelDataSeries.Points(i).X = mThdPlusNvsFrequencyMeasurementResultData.frequencyValues(i) / mFrequencyHzTokHzDivisor
            mLeftChannelDataSeries.Points(i).Y = mThdPlusNvsFrequencyMeasurementResultData.leftChannelResults(i)
        Next i

        mLeftChannelDataSeries.DisplayDetails = True
        mGraph.DataSeries.Add(mLeftChannelDataSeries)

        ' The right channel is drawn only when this result is stereo, over the same sMaxPointCount
        ' points.
        If thdPlusNvsFrequencyMeasurementResult.stereo = True Then
            mRightChannelDataSeries = New Graphs.Series(mRightChannelDataSeriesColour, sMaxPointCount - 1, mRightChannelDataSeriesName)

            For i As Integer = 0 To sMaxPointCount - 1
                mRightChannelDataSeries.Points(i).X = mThdPlusNvsFrequencyMeasurementResultData.frequencyValues(i) / mFrequencyHzTokHzDivisor
                mRightChannelDataSeries.Points(i).Y = mThdPlusNvsFrequencyMeasurementResultData.rightChannelResults(i)
            Next i

            mRightChannelDataSeries.DisplayDetails = True
            mGraph.DataSeries.Add(mRightChannelDataSeries)
        End If

        ' Marks the newest point with a two-point red vertical line at its frequency. The line
        ' spans from Y_Axis.Start + Length to Start + 0.95 × Length, a band 5 % of the axis
        ' length. Unlike the data series, it has DisplayDetails turned off.
        Dim lUpdatePointSeries As New Graphs.Series(Color.Red, 1, "UpdatePoint")
        lUpdatePointSeries.DisplayDetails = False
        ' NumberOfPoints - 1 is the last index in this result.
        Dim LastDataPointIndex As Integer = thdPlusNvsFrequencyMeasurementResult.NumberOfPoints - 1
        lUpdatePointSeries.Points(0).X = thdPlusNvsFrequencyMeasurementResult.frequencyValues(LastDataPointIndex) / mFrequencyHzTokHzDivisor
        lUpdatePointSeries.Points(0).Y = mGraph.Y_Axis.Start + mGraph.Y_Axis.Length
        lUpdatePointSeries.Points(1).X = thdPlusNvsFrequencyMeasurementResult.frequencyValues(LastDataPointIndex) / mFrequencyHzTokHzDivisor
        lUpdatePointSeries.Points(1).Y = mGraph.Y_Axis.Start + CSng(mGraph.Y_Axis.Length * 0.95)
        mGraph.DataSeries.Add(lUpdatePointSeries)

        mGraph.Update()
        mGraph.Refresh()
    End Sub

    ''' <summary>
    ''' Follows the same steps as the THD+N vs frequency update, but with level on the X axis and
    ''' the configured frequency in the reference label. Its static sMaxPointCount is separate from
    ''' the one in the frequency method, and it is reset whenever the arrays are sized.
    ''' </summary>
    Public Sub UpdateThdPlusNvsLevelMeasurementResults(ByVal thdPlusNvsLevelMeasurementResult As ThdPlusNvsLevelMeasurementResult)
        Static sMaxPointCount As Integer

        mThdPlusNvsLevelMeasurementResultData.stereo = thdPlusNvsLevelMeasurementResult.stereo

        If thdPlusNvsLevelMeasurementResult.avgSize > 0 Then
            AveragingLabel.Visible = True
            AveragingLabel.Text = String.Format("Average: {0} / {1}", thdPlusNvsLevelMeasurementResult.avgCount, thdPlusNvsLevelMeasurementResult.avgSize)
        Else
            AveragingLabel.Visible = False
        End If

        ' Label example: "Reference Frequency: 1 kHz".
        Dim lFrequency As String = mMeasurementConfiguration.thdPlusNvsLevelMeasurementConfiguration.frequency
        Dim lFrequencyUnits As String = FrequencyUnitsToString(mMeasurementConfiguration.thdPlusNvsLevelMeasurementConfiguration.frequencyUnits)

        ReferenceLabel.Text = String.Format("Reference Frequency: {0} {1}", lFrequency, lFrequencyUnits)
        ReferenceLabel.Visible = True

        mThdPlusNvsLevelMeasurementResultData.NumberOfPoints = thdPlusNvsLevelMeasurementResult.NumberOfPoints
        If mThdPlusNvsLevelMeasurementResultData.levelValues Is Nothing Then
            ReDim mThdPlusNvsLevelMeasurementResultData.leftChannelResults(thdPlusNvsLevelMeasurementResult.totalNumberOfSteps)
            ReDim mThdPlusNvsLevelMeasurementResultData.rightChannelResults(thdPlusNvsLevelMeasurementResult.totalNumberOfSteps)
            ReDim mThdPlusNvsLevelMeasurementResultData.levelValues(thdPlusNvsLevelMeasurementResult.totalNumberOfSteps)
            sMaxPointCount = thdPlusNvsLevelMeasurementResult.NumberOfPoints
        ElseIf thdPlusNvsLevelMeasurementResult.NumberOfPoints > sMaxPointCount Then
            sMaxPointCount = thdPlusNvsLevelMeasurementResult.NumberOfPoints
        End If

        For i As Integer = 0 To thdPlusNvsLevelMeasurementResult.NumberOfPoints - 1
            mThdPlusNvsLevelMeasurementResultData.leftChannelResults(i) = thdPlusNvsLevelMeasurementResult.leftChannelResults(i)
            mThdPlusNvsLevelMeasurementResultData.rightChannelResults(i) = thdPlusNvsLevelMeasurementResult.rightChannelResults(i)
            ' Level values are multiplied by 1000 when the X axis is in mV, matching the axis
            ' range that ConfigureFromMeasurementConfiguration scaled by the same factor; 0.25
            ' plots at 250.
            If mThdPlusNvsLevelMeasurementXAxisUnits = MeasurementLevelUnits.milliVolts Then
                mThdPlusNvsLevelMeasurementResultData.levelValues(i) = thdPlusNvsLevelMeasurementResult.levelValues(i) * mLevelmVToVDivisor
            Else
                mThdPlusNvsLevelMeasurementResultData.levelValues(i) = thdPlusNvsLevelMeasurementResult.levelValues(i)
            End If
        Next i

        mGraph.DataSeries.Clear()

        mLeftChannelDataSeries = New Graphs.Series(mLeftChannelDataSeriesColour, sMaxPointCount - 1, mLeftChannelDataSeriesName)

        ' Plots sMaxPointCount points from the stored arrays, so points from an earlier pass
        ' beyond the newest one stay visible.
        For i As Integer = 0 To sMaxPointCount - 1
            mLeftChannelDataSeries.Points(i).X = mThdPlusNvsLevelMeasurementResultData.levelValues(i)
            mLeftChannelDataSeries.Points(i).Y = mThdPlusNvsLevelMeasurementResultData.leftChannelResults(i)
        Next i

        mLeftChannelDataSeries.DisplayDetails = True
        mGraph.DataSeries.Add(mLeftChannelDataSeries)
        If thdPlusNvsLevelMeasurementResult.stereo = True Then
            mRightChannelDataSeries = New Graphs.Series(mRightChannelDataSeriesColour, sMaxPointCount - 1, mRightChannelDataSeriesName)

            For i As Integer = 0 To sMaxPointCount - 1
                mRightChannelDataSeries.Points(i).X = mThdPlusNvsLevelMeasurementResultData.levelValues(i)
                mRightChannelDataSeries.Points(i).Y = mThdPlusNvsLevelMeasurementResultData.rightChannelResults(i)
            Next i

            mRightChannelDataSeries.DisplayDetails = True
            mGraph.DataSeries.Add(mRightChannelDataSeries)
        End If

        Dim lUpdatePointSeries As New Graphs.Series(Color.Red, 1, "UpdatePoint")
        lUpdatePointSeries.DisplayDetails = False
        Dim LastDataPointIndex As Integer = thdPlusNvsLevelMeasurementResult.NumberOfPoints - 1
        ' The tick uses the stored, already scaled level value, so it lines up with the plotted
        ' point on an mV axis.
        lUpdatePointSeries.Points(0).X = mThdPlusNvsLevelMeasurementResultData.levelValues(LastDataPointIndex)
        lUpdatePointSeries.Points(0).Y = mGraph.Y_Axis.Start + mGraph.Y_Axis.Length
        lUpdatePointSeries.Points(1).X = mThdPlusNvsLevelMeasurementResultData.levelValues(LastDataPointIndex)
        lUpdatePointSeries.Points(1).Y = mGraph.Y_Axis.Start + CSng(mGraph.Y_Axis.Length * 0.95)
        mGraph.DataSeries.Add(lUpdatePointSeries)

        mGraph.Update()
        mGraph.Refresh()
    End Sub
#End Region

End Class
