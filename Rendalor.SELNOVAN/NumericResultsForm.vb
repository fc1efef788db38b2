' Shows the latest audio measurement results in a form: a multiple-frequency level test, THD,
' THD+N, SINAD, stereo phase, stereo separation and PESQ/MOS. Each measurement has its own group
' box and grid. Callers first pass a configuration to UpdateMeasurementConfiguration, which clears
' the grids and enables the matching boxes. They then call the per-measurement Update methods,
' which store the result and rebuild that grid's rows through two shared cell-formatting helpers.
' SizeComponents runs on every resize. It lays the boxes out in three columns and picks fonts and
' margins from the primary screen height. The fonts, the level display mode and the bar graph
' object are state shared by the layout, update and clear paths.
Option Explicit On
Option Strict On

Imports Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase
Imports System.Text

''' <summary>
''' Keeps one row-building routine per measurement type, each followed by the same steps: set the
''' box title, show or hide the right-hand column, then fill row 0. Closing by the user only hides
''' the form, so its fields and grids survive until the next update.
''' </summary>
Public Class NumericResultsForm

#Region " Internal Classes "

    ''' <summary>
    ''' Holds one level-test entry, either the reference or an enabled relative frequency. It holds
    ''' the values needed to sort, label and colour one grid row, and the same list is handed to the
    ''' bar graph.
    ''' </summary>
    Public Class LevelMeasurementDisplayOrder
        Implements IComparable(Of LevelMeasurementDisplayOrder)

        ''' <summary>
        ''' No field is set here; UpdateLevelMeasurementResult assigns every field after
        ''' construction.
        ''' </summary>
        Public Sub New()
            ' Default constructor.
        End Sub

        ''' <summary>
        ''' True only for the entry built from the reference frequency; relative entries set it to
        ''' False.
        ''' </summary>
        Public referenceFrequencyID As Boolean
        ''' <summary>
        ''' Entries are only created for enabled results, so this is True on every entry the form
        ''' builds.
        ''' </summary>
        Public resultEnabled As Boolean
        ''' <summary>
        ''' Numeric frequency returned by ConversionFunctions from the text value and its units; it
        ''' is the sort key and is turned back into label text when the row is written.
        ''' </summary>
        Public resultFrequency As UInt16
        ''' <summary>
        ''' Kept alongside the numeric frequency so the row label can be rebuilt in the same units
        ''' the result arrived in.
        ''' </summary>
        Public resultFrequencyUnits As MeasurementFrequencyUnits
        ''' <summary>
        ''' Result text for the left channel; the reference entry holds "0.00" here because relative
        ''' results are shown in dBr against it.
        ''' </summary>
        Public leftChannelResult As String
        ''' <summary>
        ''' Drives the colour and Pass/Fail suffix that AddResultToDataGridViewCell gives the
        ''' left-channel cell.
        ''' </summary>
        Public leftChannelLimitCheckStatus As MeasurementResultLimitCheckStatus
        ''' <summary>
        ''' Right-channel result text; written to the grid only when the level result is stereo.
        ''' </summary>
        Public rightChannelResult As String
        ''' <summary>
        ''' Right-channel limit status, used only for stereo results.
        ''' </summary>
        Public rightChannelLimitCheckStatus As MeasurementResultLimitCheckStatus

        ' Sorts the class using its frequency field.
        Public Function CompareTo(ByVal other As LevelMeasurementDisplayOrder) As Integer Implements IComparable(Of LevelMeasurementDisplayOrder).CompareTo
            ' Compares the unsigned 16-bit frequencies, so List.Sort puts entries in ascending
            ' frequency, e.g. 100, 1000, 10000. Entries with equal frequency have no defined
            ' relative order because List.Sort is not stable. The argument must not be Nothing.
            Return resultFrequency.CompareTo(other.resultFrequency)
        End Function
    End Class

#End Region

#Region " Constants "

    ''' <summary>
    ''' One typeface for both the label and the result fonts; only the size changes between screen
    ''' classes.
    ''' </summary>
    Const mDataGridViewFontType As String = "Arial"
    ''' <summary>
    ''' Point sizes picked in SizeComponents: the high-resolution pair is used when the primary
    ''' screen is taller than 900 pixels, otherwise the low-resolution pair.
    ''' </summary>
    Const mHighResolutionDataGridViewLabelFontSize As Integer = 9
    Const mHighResolutionDataGridViewResultFontSize As Integer = 9
    Const mLowResolutionDataGridViewLabelFontSize As Integer = 7
    Const mLowResolutionDataGridViewResultFontSize As Integer = 7

    ''' <summary>
    ''' The button caption names the mode the click switches to, not the mode being shown.
    ''' </summary>
    Const mLevelMeasurementBargraphDisplayModeButtonText As String = "Show Bar Graph"
    ''' <summary>
    ''' Level grid layout: column 0 holds the frequency label, 1 the left or mono result and 2 the
    ''' right result.
    ''' </summary>
    Const mLevelMeasurementDataGridViewLeftResultColumnIndex As Integer = 1
    Const mLevelMeasurementDataGridViewResultLabelColumnIndex As Integer = 0
    ''' <summary>
    ''' Weight given to the right column in stereo mode; in mono the code drops it to 1 and hides
    ''' the column, so the left column takes the width.
    ''' </summary>
    Const mLevelMeasurementDataGridViewRightResultColumnFillWeight As Integer = 38
    Const mLevelMeasurementDataGridViewRightResultColumnIndex As Integer = 2
    Const mLevelMeasurementNumericsDisplayModeButtonText As String = "Show Numerics"
    ''' <summary>
    ''' Label prefix for the reference row.
    ''' </summary>
    Const mLevelMeasurementReferenceResultLabelText As String = "Reference"
    ''' <summary>
    ''' Relative level rows show this unit text, while the reference row uses the units carried by
    ''' the result itself.
    ''' </summary>
    Const mLevelMeasurementRelativeResultUnitsText As String = "dBr"

    ''' <summary>
    ''' Stereo header texts; mono grids use the single-space header instead, so the header row keeps
    ''' its height but shows no text.
    ''' </summary>
    Const mMeasurementDataGridViewLeftResultColumnStereoHeaderText As String = "Left Channel"
    Const mMeasurementDataGridViewLeftResultColumnMonoHeaderText As String = " "
    Const mMeasurementDataGridViewRightResultColumnStereoHeaderText As String = "Right Channel"

    ''' <summary>
    ''' Two spaces put between the units and the Pass/Fail/Inv suffix in every result cell.
    ''' </summary>
    Const mLimitCheckStatusIndicatorSeparator As String = "  "

    ''' <summary>
    ''' THD, THD+N and SINAD grids share the same layout: no label column in use, left result in
    ''' column 1, right result in column 2, and a right-column weight of 50 in stereo.
    ''' </summary>
    Const mThdMeasurementDataGridViewLeftResultColumnIndex As Integer = 1
    Const mThdMeasurementDataGridViewRightResultColumnFillWeight As Integer = 50
    Const mThdMeasurementDataGridViewRightResultColumnIndex As Integer = 2
    ''' <summary>
    ''' Units text for the THD grid.
    ''' </summary>
    Const mThdMeasurementResultUnitsText As String = "dB"

    Const mThdPlusNMeasurementDataGridViewLeftResultColumnIndex As Integer = 1
    Const mThdPlusNMeasurementDataGridViewRightResultColumnFillWeight As Integer = 50
    Const mThdPlusNMeasurementDataGridViewRightResultColumnIndex As Integer = 2
    ''' <summary>
    ''' THD+N units text, picked by the result's unit setting: dB or percent.
    ''' </summary>
    Const mThdPlusNMeasurementResultUnitsdBText As String = "dB"
    Const mThdPlusNMeasurementResultUnitsPcText As String = "%"

    Const mSinadMeasurementDataGridViewLeftResultColumnIndex As Integer = 1
    Const mSinadMeasurementDataGridViewRightResultColumnFillWeight As Integer = 50
    Const mSinadMeasurementDataGridViewRightResultColumnIndex As Integer = 2
    Const mSinadMeasurementResultUnitsText As String = "dB"

    ''' <summary>
    ''' Stereo phase and stereo separation each produce one value, so only column 1 is filled and no
    ''' right column is configured.
    ''' </summary>
    Const mStereoPhaseMeasurementDataGridViewResultColumnIndex As Integer = 1

    Const mStereoSeparationMeasurementDataGridViewResultColumnIndex As Integer = 1
    Const mStereoSeparationMeasurementResultUnitsText As String = "dB"

    ''' <summary>
    ''' The PESQ grid has a label column ("PESQ" or "MOS") plus left and right result columns; the
    ''' right column is shown only for two-speaker results.
    ''' </summary>
    Const mPesqMeasurementDataGridViewResultLabelColumnIndex As Integer = 0
    Const mPesqMeasurementDataGridViewLeftResultColumnIndex As Integer = 1
    Const mPesqMeasurementDataGridViewRightResultColumnIndex As Integer = 2
    Const mPesqMeasurementDataGridViewRightResultColumnFillWeight As Integer = 40

    ''' <summary>
    ''' Space put between the padded value and its units when separateUnits is True.
    ''' </summary>
    Const mUnitsIndicatorSeparator As String = " "

    Const mMeasurementDisabledToolTip As String = "This measurement is currently disabled. It can be enabled by pressing the ""Configure Measurements"" button in Measurement Control window."

    ''' <summary>
    ''' Group box titles; the update methods extend them with "(count/size)" while averaging.
    ''' </summary>
    Const mLevelTestName As String = "Multiple Frequency Level Test"
    Const mTHDTestName As String = "THD"
    Const mTHDplusNTestName As String = "THD+N"
    Const mSINADTestName As String = "SINAD"
    Const mStereoSepTestName As String = "Stereo Separation"
    Const mStereoPhaseTestName As String = "Stereo Phase"
    Const mPesqTestName As String = "PESQ / MOS"

#End Region

#Region " Private Members "

    ''' <summary>
    ''' Draws the level results as bars. It is created in the constructor and redrawn on resize, and
    ''' its bitmap becomes the level group box background in bar-graph mode. It is checked for
    ''' Nothing before use in layout and clear code.
    ''' </summary>
    Private mLevelMeasurementResultBarGraph As LevelMeasurementResultBarGraph

    ''' <summary>
    ''' Both fonts start at the high-resolution sizes; SizeComponents swaps them for new instances
    ''' when the screen class needs the other size. Row template heights are taken from the result
    ''' font in the constructor.
    ''' </summary>
    Private mDataGridViewLabelFont As New Font(mDataGridViewFontType, mHighResolutionDataGridViewLabelFontSize, FontStyle.Bold)
    Private mDataGridViewResultFont As New Font(mDataGridViewFontType, mHighResolutionDataGridViewResultFontSize, FontStyle.Bold)

#End Region

#Region " Private Enumerations "

    ''' <summary>
    ''' Selects what the level group box shows: the result grid (Numerics) or the bar graph bitmap
    ''' as background (BarGraph).
    ''' </summary>
    Private Enum LevelMeasurementDisplayMode
        Numerics = 0
        BarGraph = 1
    End Enum

#End Region

#Region " Private Members "

    ''' <summary>
    ''' Current level display mode, toggled by the mode button; it also decides whether update,
    ''' clear and resize code push the bar graph bitmap to the group box.
    ''' </summary>
    Private mLevelMeasurementDisplayMode As LevelMeasurementDisplayMode

    ''' <summary>
    ''' Last result objects passed to each update method; the level one is read while building the
    ''' sorted entry list.
    ''' </summary>
    Private mLevelMeasurementResult As LevelMeasurementResult
    ''' <summary>
    ''' Last configuration applied while validateOnly was False.
    ''' </summary>
    Private mMeasurementConfiguration As MeasurementConfiguration
    Private mSinadMeasurementResult As SinadMeasurementResult
    Private mStereoPhaseMeasurementResult As StereoPhaseMeasurementResult
    Private mStereoSeparationMeasurementResult As StereoSeparationMeasurementResult
    Private mPesqMeasurementResult As PesqMeasurementResult
    Private mThdMeasurementResult As ThdMeasurementResult
    Private mThdPlusNMeasurementResult As ThdPlusNMeasurementResult

#End Region

#Region " Constructor / Destructor "

    ''' <summary>
    ''' InitializeComponent must come first, because every later step reads or writes
    ''' designer-created controls. Fields with initializers, including the two fonts, are already
    ''' set when this body runs.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The bar graph takes the group box's client area less the mode button's height, the same
        ' size SizeComponents passes to Redraw, so the button strip at the bottom stays clear.
        mLevelMeasurementResultBarGraph = New LevelMeasurementResultBarGraph(LevelMeasurementResultGroupBox.ClientSize.Width, (LevelMeasurementResultGroupBox.ClientSize.Height - LevelMeasurementDisplayModeButton.Height))

        ' Starts in numeric mode, so the button offers the bar graph.
        LevelMeasurementDisplayModeButton.Text = mLevelMeasurementBargraphDisplayModeButtonText
        mLevelMeasurementDisplayMode = LevelMeasurementDisplayMode.Numerics

        ' Override designer settings that can cause display problems.
        ConfigureDataGridViewControls()

        ' Should be disabled by default.
        LevelMeasurementResultGroupBox.Enabled = False
        ' Each box stays disabled until UpdateMeasurementConfiguration or an enabled result turns
        ' it on.
        ThdMeasurementResultGroupBox.Enabled = False
        ThdPlusNMeasurementResultGroupBox.Enabled = False
        SinadMeasurementResultGroupBox.Enabled = False
        StereoPhaseMeasurementResultGroupBox.Enabled = False
        StereoSeparationMeasurementResultGroupBox.Enabled = False
        PesqMeasurementResultGroupBox.Enabled = False

        ' Pesq warning text box should be invisible by default
        PesqWarningTextBox.Visible = False

    End Sub

#End Region

#Region " Private Methods/Functions/Subroutines "

    ''' <summary>
    ''' Writes a label into a grid cell in black bold label font, without wrapping, and adds a
    ''' trailing colon, e.g. "Ref. 1 kHz" becomes "Ref. 1 kHz:".
    ''' </summary>
    Private Sub AddResultLabelToDataGridViewCell(ByVal resultCell As DataGridViewCell, _
                                                 ByVal resultLabel As String)

        resultCell.Style.WrapMode = DataGridViewTriState.[False]
        resultCell.Style.ForeColor = Color.Black
        resultCell.Style.Font = mDataGridViewLabelFont
        resultCell.Value = resultLabel & ":"

    End Sub

    ''' <summary>
    ''' Builds the text and colour of one result cell. The limit status sets the colour and a
    ''' suffix, the value is left-padded to six characters, and non-empty units are right-padded to
    ''' three. Example: "-3.2", "dBr", PassWithinLimits gives "  -3.2 dBr  Pass" in green. Example:
    ''' "3.45", empty units gives "  3.45   Pass". The result must not be Nothing because PadLeft is
    ''' called on it.
    ''' </summary>
    Private Sub AddResultToDataGridViewCell(ByVal resultCell As DataGridViewCell, _
                                             ByVal result As String, _
                                             ByVal resultUnits As String, _
                                             ByVal limitCheckStatus As MeasurementResultLimitCheckStatus, _
                                             Optional ByVal separateUnits As Boolean = True)

        ' Stays Nothing if the status matches no case below; VB concatenation treats Nothing as
        ' empty, so the cell then gets no suffix and its colour is left as it was.
        Dim limitCheckStatusIndicator As String = Nothing
        Dim resultString = result
        Dim resultUnitsString = resultUnits
        Dim spaceCharacter = " "c

        ' Sets the current result font on the cell, so cells restyled after a screen-class change
        ' pick up the new size.
        resultCell.Style.WrapMode = DataGridViewTriState.[False]
        resultCell.Style.Font = mDataGridViewResultFont
        ' NotConfigured is blue with no suffix, failures are red, Invalid is black with "Inv", and
        ' a pass is green.
        Select Case limitCheckStatus
            Case MeasurementResultLimitCheckStatus.NotConfigured
                resultCell.Style.ForeColor = Color.Blue
                limitCheckStatusIndicator = ""
            Case MeasurementResultLimitCheckStatus.FailOutOfLimits
                resultCell.Style.ForeColor = Color.Red
                limitCheckStatusIndicator = "Fail"
            Case MeasurementResultLimitCheckStatus.FailAboveUpperLimit
                resultCell.Style.ForeColor = Color.Red
                limitCheckStatusIndicator = "Fail H"
            Case MeasurementResultLimitCheckStatus.FailBelowLowerLimit
                resultCell.Style.ForeColor = Color.Red
                limitCheckStatusIndicator = "Fail L"
            Case MeasurementResultLimitCheckStatus.Invalid
                resultCell.Style.ForeColor = Color.Black
                limitCheckStatusIndicator = "Inv"
            Case MeasurementResultLimitCheckStatus.PassWithinLimits
                resultCell.Style.ForeColor = Color.Green
                limitCheckStatusIndicator = "Pass"
        End Select

        ' Pads to a width of six so short values line up on the right within the column, e.g.
        ' "5.1" becomes "   5.1". Longer values are kept as they are.
        resultString = resultString.PadLeft(6, spaceCharacter)

        ' VB string equality treats Nothing as equal to String.Empty, so missing units skip
        ' padding as well. A two-letter unit such as "dB" becomes "dB " so its suffix lines up
        ' with three-letter units.
        If (resultUnitsString <> String.Empty) Then
            resultUnitsString = resultUnitsString.PadRight(3)
        End If

        Dim resultAndUnits As String = resultString

        ' The stereo phase call passes False, so its unit text sits right after the number with no
        ' space.
        If (separateUnits = True) Then
            resultAndUnits = resultAndUnits & mUnitsIndicatorSeparator
        End If

        ' The separator is always appended, so a NotConfigured cell ends in two trailing spaces
        ' after the units.
        resultAndUnits = resultAndUnits & resultUnitsString & mLimitCheckStatusIndicatorSeparator & limitCheckStatusIndicator
        resultCell.Value = resultAndUnits

    End Sub

    ''' <summary>
    ''' Applies the same look to every result grid: no row headers or borders, left-aligned bold
    ''' headers without wrapping, and the system control colour as background so the grid blends
    ''' into its group box.
    ''' </summary>
    Private Sub ConfigureDataGridViewControls()

        ' Level measurement
        LevelMeasurementResultDataGridView.RowHeadersVisible = False
        ' The grid shows no border lines, so the only separation comes from the row and column
        ' spacing.
        LevelMeasurementResultDataGridView.BorderStyle = BorderStyle.None
        LevelMeasurementResultDataGridView.CellBorderStyle = DataGridViewCellBorderStyle.None
        ' Rows start at twice the result font's height. The font used is the one that exists when
        ' this runs from the constructor, i.e. the high-resolution size.
        LevelMeasurementResultDataGridView.RowTemplate.Height = mDataGridViewResultFont.Height * 2
        LevelMeasurementResultDataGridView.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
        LevelMeasurementResultDataGridView.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        LevelMeasurementResultDataGridView.ColumnHeadersDefaultCellStyle.Font = mDataGridViewLabelFont
        LevelMeasurementResultDataGridView.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
        ' Uses the system Control colour so the area of the grid without rows matches the
        ' surrounding group box.
        LevelMeasurementResultDataGridView.BackgroundColor = Drawing.Color.FromKnownColor(KnownColor.Control)
        ' Row heights are then refitted to the cell contents, so the template height only applies
        ' until content is measured.
        LevelMeasurementResultDataGridView.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders

        ' THD measurement
        ThdMeasurementResultDataGridView.RowHeadersVisible = False
        ThdMeasurementResultDataGridView.BorderStyle = BorderStyle.None
        ThdMeasurementResultDataGridView.CellBorderStyle = DataGridViewCellBorderStyle.None
        ThdMeasurementResultDataGridView.RowTemplate.Height = mDataGridViewResultFont.Height * 2
        ThdMeasurementResultDataGridView.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
        ThdMeasurementResultDataGridView.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ThdMeasurementResultDataGridView.ColumnHeadersDefaultCellStyle.Font = mDataGridViewLabelFont
        ThdMeasurementResultDataGridView.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
        ThdMeasurementResultDataGridView.BackgroundColor = Drawing.Color.FromKnownColor(KnownColor.Control)
        ThdMeasurementResultDataGridView.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders

        ' THD+N measurement
        ThdPlusNMeasurementResultDataGridView.RowHeadersVisible = False
        ThdPlusNMeasurementResultDataGridView.BorderStyle = BorderStyle.None
        ThdPlusNMeasurementResultDataGridView.CellBorderStyle = DataGridViewCellBorderStyle.None
        ThdPlusNMeasurementResultDataGridView.RowTemplate.Height = mDataGridViewResultFont.Height * 2
        ThdPlusNMeasurementResultDataGridView.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
        ThdPlusNMeasurementResultDataGridView.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ThdPlusNMeasurementResultDataGridView.ColumnHeadersDefaultCellStyle.Font = mDataGridViewLabelFont
        ThdPlusNMeasurementResultDataGridView.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
        ThdPlusNMeasurementResultDataGridView.BackgroundColor = Drawing.Color.FromKnownColor(KnownColor.Control)
        ThdPlusNMeasurementResultDataGridView.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders

        ' SINAD measurement
        SinadMeasurementResultDataGridView.RowHeadersVisible = False
        SinadMeasurementResultDataGridView.BorderStyle = BorderStyle.None
        SinadMeasurementResultDataGridView.CellBorderStyle = DataGridViewCellBorderStyle.None
        SinadMeasurementResultDataGridView.RowTemplate.Height = mDataGridViewResultFont.Height * 2
        SinadMeasurementResultDataGridView.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
        SinadMeasurementResultDataGridView.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        SinadMeasurementResultDataGridView.ColumnHeadersDefaultCellStyle.Font = mDataGridViewLabelFont
        SinadMeasurementResultDataGridView.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
        SinadMeasurementResultDataGridView.BackgroundColor = Drawing.Color.FromKnownColor(KnownColor.Control)
        SinadMeasurementResultDataGridView.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders

        ' Stereo separation measurement
        StereoSeparationMeasurementResultDataGridView.RowHeadersVisible = False
        StereoSeparationMeasurementResultDataGridView.BorderStyle = BorderStyle.None
        StereoSeparationMeasurementResultDataGridView.CellBorderStyle = DataGridViewCellBorderStyle.None
        StereoSeparationMeasurementResultDataGridView.RowTemplate.Height = mDataGridViewResultFont.Height * 2
        StereoSeparationMeasurementResultDataGridView.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
        StereoSeparationMeasurementResultDataGridView.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        StereoSeparationMeasurementResultDataGridView.ColumnHeadersDefaultCellStyle.Font = mDataGridViewLabelFont
        StereoSeparationMeasurementResultDataGridView.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
        StereoSeparationMeasurementResultDataGridView.BackgroundColor = Drawing.Color.FromKnownColor(KnownColor.Control)
        StereoSeparationMeasurementResultDataGridView.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders

        ' Stereo phase measurement
        StereoPhaseMeasurementResultDataGridView.RowHeadersVisible = False
        StereoPhaseMeasurementResultDataGridView.BorderStyle = BorderStyle.None
        StereoPhaseMeasurementResultDataGridView.CellBorderStyle = DataGridViewCellBorderStyle.None
        StereoPhaseMeasurementResultDataGridView.RowTemplate.Height = mDataGridViewResultFont.Height * 2
        StereoPhaseMeasurementResultDataGridView.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
        StereoPhaseMeasurementResultDataGridView.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        StereoPhaseMeasurementResultDataGridView.ColumnHeadersDefaultCellStyle.Font = mDataGridViewLabelFont
        StereoPhaseMeasurementResultDataGridView.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
        StereoPhaseMeasurementResultDataGridView.BackgroundColor = Drawing.Color.FromKnownColor(KnownColor.Control)
        StereoPhaseMeasurementResultDataGridView.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders

        ' THD measurement
        ThdMeasurementResultDataGridView.RowHeadersVisible = False
        ThdMeasurementResultDataGridView.BorderStyle = BorderStyle.None
        ThdMeasurementResultDataGridView.CellBorderStyle = DataGridViewCellBorderStyle.None
        ThdMeasurementResultDataGridView.RowTemplate.Height = mDataGridViewResultFont.Height * 2
        ThdMeasurementResultDataGridView.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
        ThdMeasurementResultDataGridView.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ThdMeasurementResultDataGridView.ColumnHeadersDefaultCellStyle.Font = mDataGridViewLabelFont
        ThdMeasurementResultDataGridView.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
        ThdMeasurementResultDataGridView.BackgroundColor = Drawing.Color.FromKnownColor(KnownColor.Control)
        ThdMeasurementResultDataGridView.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders

        ' Pesq measurement
        PesqMeasurementResultDataGridView.RowHeadersVisible = False
        PesqMeasurementResultDataGridView.BorderStyle = BorderStyle.None
        PesqMeasurementResultDataGridView.CellBorderStyle = DataGridViewCellBorderStyle.None
        PesqMeasurementResultDataGridView.RowTemplate.Height = mDataGridViewResultFont.Height * 2
        PesqMeasurementResultDataGridView.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
        PesqMeasurementResultDataGridView.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        PesqMeasurementResultDataGridView.ColumnHeadersDefaultCellStyle.Font = mDataGridViewLabelFont
        PesqMeasurementResultDataGridView.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
        PesqMeasurementResultDataGridView.BackgroundColor = Drawing.Color.FromKnownColor(KnownColor.Control)
        PesqMeasurementResultDataGridView.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders

    End Sub

    ''' <summary>
    ''' Toggles between grid and bar graph. The button text is set to the opposite mode, the grid
    ''' visibility flips, and the group box background is set to the bar graph bitmap or cleared.
    ''' </summary>
    Private Sub LevelMeasurementDisplayModeButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LevelMeasurementDisplayModeButton.Click

        ' The bitmap is assigned again on every switch, so a bitmap redrawn while in numeric mode
        ' is shown.
        If mLevelMeasurementDisplayMode = LevelMeasurementDisplayMode.Numerics Then

            LevelMeasurementDisplayModeButton.Text = mLevelMeasurementNumericsDisplayModeButtonText
            LevelMeasurementResultDataGridView.Visible = False
            LevelMeasurementResultGroupBox.BackgroundImage = mLevelMeasurementResultBarGraph.bitmap
            mLevelMeasurementDisplayMode = LevelMeasurementDisplayMode.BarGraph

        Else

            ' The group box background is cleared so the bar graph does not show behind the grid.
            LevelMeasurementDisplayModeButton.Text = mLevelMeasurementBargraphDisplayModeButtonText
            LevelMeasurementResultDataGridView.Visible = True
            LevelMeasurementResultGroupBox.BackgroundImage = Nothing
            mLevelMeasurementDisplayMode = LevelMeasurementDisplayMode.Numerics

        End If

    End Sub

    ''' <summary>
    ''' Cancels only user-initiated closes and hides the form instead, so the same instance and its
    ''' results can be shown again. Other close reasons, such as application shutdown, are not
    ''' cancelled.
    ''' </summary>
    Private Sub NumericResultsForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Hide form instead of closing if the user clicks the close button.
        If e.CloseReason = CloseReason.UserClosing Then
            ' Hiding the form before cancelling leaves all grids, fonts and the bar graph as they
            ' are for the next time it is shown.
            Me.Visible = False
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' Each resize of the form lays out every box again and may switch the fonts.
    ''' </summary>
    Private Sub NumericResultsForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        SizeComponents()
    End Sub

    ''' <summary>
    ''' Lays the boxes out in three columns. The level box spans the full height on the left. THD+N,
    ''' THD and SINAD are stacked in the middle, and stereo phase, stereo separation and PESQ on the
    ''' right. Margins and column widths are percentages of the client area, and the screen class is
    ''' picked from the primary screen height, not from the screen the form is on.
    ''' </summary>
    Private Sub SizeComponents()

        ' All sizes are recomputed from the client size on each call; nothing is carried over
        ' between resizes.
        Dim leftBorder As Integer = 0
        Dim totalHeight As Integer
        Dim gbMeasResultsWidth1 As Integer
        Dim gbPesqResultsWidth As Integer
        Dim gbPesqResultsHeight As Integer
        Dim gbMeasResultsHeight As Integer
        Dim gbMeasResultsWidth2 As Integer
        Dim gbMeasResultsWidth3 As Integer
        Dim gbMeasResultsWidth4 As Integer
        Dim gbMeasResultsTop As Integer = 0

        ' Resize form components
        If (Screen.PrimaryScreen.Bounds.Height > 900) Then ' This decides the resolution of the screen and 
            ' sets the border size in percent of the screen
            If (mDataGridViewLabelFont.Size <> mHighResolutionDataGridViewLabelFontSize) Then
                ' Font.Size is a Single compared with the integer constant, so a new Font is only
                ' built when the size actually differs.
                mDataGridViewLabelFont = New Font(mDataGridViewFontType, mHighResolutionDataGridViewLabelFontSize, FontStyle.Bold)
            End If
            ' New fonts are created only when the size changes. Cells styled earlier keep the Font they were
            ' given until the next result update restyles them. Row template heights were set once
            ' from the constructor-time font and do not follow this change.
            If (mDataGridViewResultFont.Size <> mHighResolutionDataGridViewResultFontSize) Then
                mDataGridViewResultFont = New Font(mDataGridViewFontType, mHighResolutionDataGridViewResultFontSize, FontStyle.Bold)
            End If
            ' High resolution: top margin 3% of client height and side margin 1% of client width.
            ' For a 1000x600 client area this gives 18 and 10. CType rounds the Double result to
            ' the nearest integer, with halves going to the even value.
            gbMeasResultsTop = CType((Me.ClientSize.Height / 100) * 3, Integer)
            leftBorder = CType((Me.ClientSize.Width / 100) * 1, Integer)
        Else
            If (mDataGridViewLabelFont.Size <> mLowResolutionDataGridViewLabelFontSize) Then
                mDataGridViewLabelFont = New Font(mDataGridViewFontType, mLowResolutionDataGridViewLabelFontSize, FontStyle.Bold)
            End If
            If (mDataGridViewResultFont.Size <> mLowResolutionDataGridViewResultFontSize) Then
                mDataGridViewResultFont = New Font(mDataGridViewFontType, mLowResolutionDataGridViewResultFontSize, FontStyle.Bold)
            End If
            ' Low resolution uses half-percent margins. For an 800x500 client area, 2.5 becomes 2
            ' because halves round to even, and 4.0 stays 4.
            gbMeasResultsTop = CType((Me.ClientSize.Height / 100) * 0.5, Integer)
            leftBorder = CType((Me.ClientSize.Width / 100) * 0.5, Integer)
        End If

        ' Measurement result group box height
        totalHeight = Me.ClientSize.Height - (2 * gbMeasResultsTop)

        ' Small measurement result group box heights
        gbMeasResultsHeight = CType(((totalHeight - 2 * gbMeasResultsTop) / 100) * 25, Integer)
        ' The PESQ box takes the height left after two small boxes and their gaps. Example with
        ' the 1000x600 area: totalHeight = 600 - 36 = 564, small boxes = ((564 - 36) / 100) * 25 =
        ' 132, PESQ = 564 - 2 * (132 + 18) = 264. The right column then ends at 18 + 132 + 18 +
        ' 132 + 18 + 264 = 582, the same as the level box.
        gbPesqResultsHeight = totalHeight - (2 * (gbMeasResultsHeight + gbMeasResultsTop))

        ' Measurement result group box widths
        If (Screen.PrimaryScreen.Bounds.Height > 900) Then
            ' Widths split what is left after four side margins into 40/35/25 percent. For a width
            ' of 1000: (1000 - 40) / 100 = 9.6, giving 384, 336 and 240. The columns then start at
            ' 10, 404 and 750, and the last ends at 990, leaving a 10-pixel margin.
            gbMeasResultsWidth1 = CType((((Me.ClientSize.Width - (4 * leftBorder)) / 100.0#) * 40), Integer)
            gbMeasResultsWidth2 = CType((((Me.ClientSize.Width - (4 * leftBorder)) / 100.0#) * 35), Integer)
            gbMeasResultsWidth3 = CType((((Me.ClientSize.Width - (4 * leftBorder)) / 100.0#) * 25), Integer)
            gbMeasResultsWidth4 = gbMeasResultsWidth3
            gbPesqResultsWidth = gbMeasResultsWidth3
        Else
            ' In VB, "/" always gives a Double, so dividing by 100 here gives the same result as
            ' 100.0# above. The only difference in this branch is the 40/30/30 split.
            gbMeasResultsWidth1 = CType((((Me.ClientSize.Width - (4 * leftBorder)) / 100) * 40), Integer)
            gbMeasResultsWidth2 = CType((((Me.ClientSize.Width - (4 * leftBorder)) / 100) * 30), Integer)
            gbMeasResultsWidth3 = CType((((Me.ClientSize.Width - (4 * leftBorder)) / 100) * 30), Integer)
            gbMeasResultsWidth4 = gbMeasResultsWidth3
            gbPesqResultsWidth = gbMeasResultsWidth3
        End If

        ' Set the location, height, and width of the BIG group box that has the numerics
        LevelMeasurementResultGroupBox.Top = gbMeasResultsTop
        ' The level box spans the full usable height; the middle and right columns are aligned to
        ' its top.
        LevelMeasurementResultGroupBox.Left = leftBorder
        LevelMeasurementResultGroupBox.Height = totalHeight
        LevelMeasurementResultGroupBox.Width = gbMeasResultsWidth1

        ' Resize the bar graph
        If (IsNothing(mLevelMeasurementResultBarGraph) = False) Then
            ' Redraws the bar graph at the new client size, less the button height, to match the
            ' constructor's sizing. The field is checked because it is Nothing until the
            ' constructor assigns it after InitializeComponent, and a Resize can be raised before
            ' that point. The background is only replaced when bar-graph mode is visible.
            mLevelMeasurementResultBarGraph.Redraw(LevelMeasurementResultGroupBox.ClientSize.Width, (LevelMeasurementResultGroupBox.ClientSize.Height - LevelMeasurementDisplayModeButton.Height))
            If (mLevelMeasurementDisplayMode = LevelMeasurementDisplayMode.BarGraph) Then
                LevelMeasurementResultGroupBox.BackgroundImage = mLevelMeasurementResultBarGraph.bitmap
            End If

        End If

        ' Resize the button
        LevelMeasurementDisplayModeButton.Left = LevelMeasurementResultGroupBox.ClientSize.Width - LevelMeasurementDisplayModeButton.Width - 2
        ' Pins the mode button to the bottom-right corner of the level box's client area with a
        ' 2-pixel inset, which is the strip the bar graph leaves free.
        LevelMeasurementDisplayModeButton.Top = LevelMeasurementResultGroupBox.ClientSize.Height - LevelMeasurementDisplayModeButton.Height - 2

        ' Resize the mode label
        LevelMeasurementModeLabel.Left = 2
        ' Centres the mode label vertically on the button, using integer division, so it shares
        ' the bottom strip on the left side.
        LevelMeasurementModeLabel.Top = LevelMeasurementDisplayModeButton.Top + (LevelMeasurementDisplayModeButton.Height - LevelMeasurementModeLabel.Height) \ 2

        ' Resize the small numerics result boxes
        ThdPlusNMeasurementResultGroupBox.Top = gbMeasResultsTop
        ' The middle column starts one side margin to the right of the level box; the three boxes
        ' in it are spaced by the top margin.
        ThdPlusNMeasurementResultGroupBox.Left = LevelMeasurementResultGroupBox.Left + LevelMeasurementResultGroupBox.Width + leftBorder
        ThdPlusNMeasurementResultGroupBox.Height = gbMeasResultsHeight
        ThdPlusNMeasurementResultGroupBox.Width = gbMeasResultsWidth2

        ThdMeasurementResultGroupBox.Top = ThdPlusNMeasurementResultGroupBox.Top + ThdPlusNMeasurementResultGroupBox.Height + gbMeasResultsTop
        ThdMeasurementResultGroupBox.Left = LevelMeasurementResultGroupBox.Left + LevelMeasurementResultGroupBox.Width + leftBorder
        ThdMeasurementResultGroupBox.Height = gbMeasResultsHeight
        ThdMeasurementResultGroupBox.Width = gbMeasResultsWidth2

        SinadMeasurementResultGroupBox.Top = ThdMeasurementResultGroupBox.Top + ThdMeasurementResultGroupBox.Height + gbMeasResultsTop
        SinadMeasurementResultGroupBox.Left = LevelMeasurementResultGroupBox.Left + LevelMeasurementResultGroupBox.Width + leftBorder
        SinadMeasurementResultGroupBox.Height = gbMeasResultsHeight
        SinadMeasurementResultGroupBox.Width = gbMeasResultsWidth2

        ' The right column's x position comes from the box to its left in each row. All three
        ' middle boxes share the same left and width, so this column lines up.
        StereoPhaseMeasurementResultGroupBox.Top = gbMeasResultsTop
        StereoPhaseMeasurementResultGroupBox.Left = ThdPlusNMeasurementResultGroupBox.Left + ThdPlusNMeasurementResultGroupBox.Width + leftBorder
        StereoPhaseMeasurementResultGroupBox.Height = gbMeasResultsHeight
        StereoPhaseMeasurementResultGroupBox.Width = gbMeasResultsWidth3

        StereoSeparationMeasurementResultGroupBox.Top = StereoPhaseMeasurementResultGroupBox.Top + StereoPhaseMeasurementResultGroupBox.Height + gbMeasResultsTop
        StereoSeparationMeasurementResultGroupBox.Left = ThdMeasurementResultGroupBox.Left + ThdMeasurementResultGroupBox.Width + leftBorder
        StereoSeparationMeasurementResultGroupBox.Height = gbMeasResultsHeight
        StereoSeparationMeasurementResultGroupBox.Width = gbMeasResultsWidth4

        ' The PESQ box sits below stereo separation and takes the leftover height computed above.
        PesqMeasurementResultGroupBox.Top = StereoSeparationMeasurementResultGroupBox.Top + StereoSeparationMeasurementResultGroupBox.Height + gbMeasResultsTop
        PesqMeasurementResultGroupBox.Left = SinadMeasurementResultGroupBox.Left + SinadMeasurementResultGroupBox.Width + leftBorder
        PesqMeasurementResultGroupBox.Height = gbPesqResultsHeight
        PesqMeasurementResultGroupBox.Width = gbPesqResultsWidth

    End Sub

    ''' <summary>
    ''' Empties every grid and the bar graph data, and hides the PESQ warning. It leaves group box
    ''' titles, enabled state and grid visibility alone; ClearMeasurementResults resets those too.
    ''' </summary>
    Private Sub ClearAllNumericMeasurements()

        ' Rows.Clear keeps the columns and their header, width and visibility settings, so the
        ' next update only needs to add rows.
        LevelMeasurementResultDataGridView.Rows.Clear()
        ThdMeasurementResultDataGridView.Rows.Clear()
        ThdPlusNMeasurementResultDataGridView.Rows.Clear()
        SinadMeasurementResultDataGridView.Rows.Clear()
        StereoSeparationMeasurementResultDataGridView.Rows.Clear()
        StereoPhaseMeasurementResultDataGridView.Rows.Clear()
        PesqMeasurementResultDataGridView.Rows.Clear()

        ' After clearing the bar graph data, the bitmap is put back as background if bar-graph
        ' mode is showing, so the cleared graph appears at once.
        If (IsNothing(mLevelMeasurementResultBarGraph) = False) Then
            mLevelMeasurementResultBarGraph.ClearBarGraphMeasurements()
            If (mLevelMeasurementDisplayMode = LevelMeasurementDisplayMode.BarGraph) Then
                LevelMeasurementResultGroupBox.BackgroundImage = mLevelMeasurementResultBarGraph.bitmap
            End If
        End If

        ' A warning from an earlier PESQ result must not outlive the rows it described.
        PesqWarningTextBox.Visible = False

    End Sub

    ''' <summary>
    ''' Fills the two-line PESQ warning box from the result status and sizes it. The first line
    ''' names the problem. The second line advises caution, or is empty for a general error. The box
    ''' is placed at the bottom edge of the PESQ grid, with the same left edge and width.
    ''' </summary>
    Private Sub CreatePesqWarningMsg(ByVal status As PesqMeasurementStatus)
        Dim lineHeight As Single
        Dim g As Graphics
        ' Lines(1) declares upper bound 1, so the array has exactly two elements.
        Dim lines(1) As String

        ' A status with no case here leaves lines(0) as Nothing, so the box gets no problem text.
        Select Case status
            Case PesqMeasurementStatus.InvalidPesqRefInputTooLong
                lines(0) = "Reference signal is too long."
            Case PesqMeasurementStatus.InvalidPesqDegInputTooLong
                lines(0) = "Degraded signal is too long."
            Case PesqMeasurementStatus.InvalidPesqTestInputTooLong
                lines(0) = "Test signal is too long."
            Case PesqMeasurementStatus.InvalidPesqSpeechActivity
                lines(0) = "Speech activity too different."
            Case PesqMeasurementStatus.InvalidPesqSignalLength
                lines(0) = "Signal lengths are too different."
            Case PesqMeasurementStatus.InvalidPesqRefInputNotEnoughSpeech
                lines(0) = "Too little speech in reference signal."
            Case PesqMeasurementStatus.InvalidPesqRefInputTooMuchSpeech
                lines(0) = "Too much speech in reference signal."
            Case PesqMeasurementStatus.InvalidPesqDegInputNotEnoughSpeech
                lines(0) = "Too little speech in degraded signal."
            Case PesqMeasurementStatus.InvalidPesqDegInputTooMuchSpeech
                lines(0) = "Too much speech in degraded signal."
            Case PesqMeasurementStatus.InvalidGeneralError
                lines(0) = "Invalid measurement."
        End Select

        ' A general error gets no caution line, but the box height still counts both lines.
        If (status = PesqMeasurementStatus.InvalidGeneralError) Then
            lines(1) = String.Empty
        Else
            lines(1) = "Treat results with caution."
        End If

        ' The lines are set first so that Lines.Length below counts them when the height is worked
        ' out.
        PesqWarningTextBox.Lines = lines

        ' Uses the current label font, so the warning follows the screen-class size picked by
        ' SizeComponents.
        PesqWarningTextBox.Font = mDataGridViewLabelFont

        ' A Graphics object from the form is needed to measure text; it is disposed right after
        ' the measurement.
        g = Me.CreateGraphics
        lineHeight = g.MeasureString(lines(0), PesqWarningTextBox.Font).Height
        g.Dispose()
        ' Height is the line count times the height of the first line. For example, two lines
        ' measuring 14.6 each give 29.2, which CType rounds to 29.
        PesqWarningTextBox.Height = CType((PesqWarningTextBox.Lines.Length * lineHeight), Integer)
        PesqWarningTextBox.Width = PesqMeasurementResultDataGridView.Width
        PesqWarningTextBox.Left = PesqMeasurementResultDataGridView.Left
        ' Aligns the box's bottom edge with the grid's bottom edge, so it covers the lowest part
        ' of the grid rather than the rows at the top.
        PesqWarningTextBox.Top = (PesqMeasurementResultDataGridView.Top + PesqMeasurementResultDataGridView.Height) - PesqWarningTextBox.Height

    End Sub

#End Region

#Region " Public Methods/Functions/Subroutines "

    ''' <summary>
    ''' Resets every box title to its plain test name, hides the result grids and the warning, then
    ''' clears rows and bar graph data. Group boxes keep their enabled state.
    ''' </summary>
    Public Sub ClearMeasurementResults()

        ' The plain name replaces any "(count/size)" averaging suffix left from earlier results.
        LevelMeasurementResultGroupBox.Text = mLevelTestName
        LevelMeasurementResultDataGridView.Visible = False

        SinadMeasurementResultGroupBox.Text = mSINADTestName
        SinadMeasurementResultDataGridView.Visible = False

        ThdMeasurementResultGroupBox.Text = mTHDTestName
        ThdPlusNMeasurementResultDataGridView.Visible = False

        ThdPlusNMeasurementResultGroupBox.Text = mTHDplusNTestName
        ThdMeasurementResultDataGridView.Visible = False

        StereoPhaseMeasurementResultGroupBox.Text = mStereoPhaseTestName
        StereoPhaseMeasurementResultDataGridView.Visible = False

        StereoSeparationMeasurementResultGroupBox.Text = mStereoSepTestName
        StereoSeparationMeasurementResultDataGridView.Visible = False

        PesqMeasurementResultGroupBox.Text = mPesqTestName
        PesqMeasurementResultDataGridView.Visible = False
        PesqWarningTextBox.Visible = False

        ' Clearing comes after the titles and visibility, so the bar graph background is reset
        ' last.
        ClearAllNumericMeasurements()

    End Sub

    ''' <summary>
    ''' Rebuilds the level grid and bar graph from one result. When enabled, it builds a
    ''' LevelMeasurementDisplayOrder list holding the reference and each enabled relative result (up
    ''' to four) and sorts it by frequency. Row 0 gets the absolute reference result. After that,
    ''' one row per list entry is written, the reference included with its 0.00 dBr, and the same
    ''' list goes to the bar graph. When disabled, the box is disabled and emptied.
    ''' </summary>
    Public Sub UpdateLevelMeasurementResult(ByVal levelMeasurementResult As LevelMeasurementResult)

        ' The current row is fetched again after each Rows.Add, because the cells are reached
        ' through the row object.
        Dim levelMeasurementDataGridViewRow As DataGridViewRow
        Dim levelMeasurementDataGridViewRowCollection As New DataGridViewRowCollection(LevelMeasurementResultDataGridView)
        Dim rowIndex As Integer
        Dim levelMeasurementDisplayOrderList As List(Of LevelMeasurementDisplayOrder) = New List(Of LevelMeasurementDisplayOrder)

        ' Stored first, because the entries below read their frequencies and results from this
        ' field rather than from the parameter.
        mLevelMeasurementResult = levelMeasurementResult

        ' The result carries its own enabled flag, so a result can enable or disable the box no
        ' matter what the last configuration said.
        If (levelMeasurementResult.enabled = True) Then

            LevelMeasurementResultGroupBox.Enabled = True
            ' While averaging, the title shows progress; for example avgCount 3 and avgSize 10
            ' give "Multiple Frequency Level Test (3/10)". A size of 0 or 1 shows the plain name.
            If (levelMeasurementResult.avgSize > 1) Then
                LevelMeasurementResultGroupBox.Text = String.Format("{0} ({1}/{2})", mLevelTestName, levelMeasurementResult.avgCount, levelMeasurementResult.avgSize)
            Else
                LevelMeasurementResultGroupBox.Text = mLevelTestName
            End If
            ' In bar-graph mode the grid stays hidden but is still refilled below, so switching
            ' back shows current numbers.
            If (mLevelMeasurementDisplayMode = LevelMeasurementDisplayMode.Numerics) Then
                LevelMeasurementResultDataGridView.Visible = True
            Else
                LevelMeasurementResultGroupBox.BackgroundImage = mLevelMeasurementResultBarGraph.bitmap
            End If
            ' Clearing before the rows are built means the rowIndex values below start from 0.
            LevelMeasurementResultDataGridView.Rows.Clear()

            ' The level measurement result is shown in two parts: the list beside the graph and the bar graph itself.
            ' The reference and the enabled relative measurements are collected in LevelMeasurementDisplayOrder
            ' objects, which are IComparable so that the list can be sorted by frequency.

            If (levelMeasurementResult.stereo = True) Then
                ' Stereo shows both channel columns with their headers; column settings persist
                ' between calls, so both branches set every property they touch.
                LevelMeasurementResultDataGridView.Columns(mLevelMeasurementDataGridViewRightResultColumnIndex).FillWeight = mLevelMeasurementDataGridViewRightResultColumnFillWeight
                LevelMeasurementResultDataGridView.Columns(mLevelMeasurementDataGridViewRightResultColumnIndex).Visible = True
                LevelMeasurementResultDataGridView.Columns(mLevelMeasurementDataGridViewLeftResultColumnIndex).HeaderText = mMeasurementDataGridViewLeftResultColumnStereoHeaderText
                LevelMeasurementResultDataGridView.Columns(mLevelMeasurementDataGridViewRightResultColumnIndex).HeaderText = mMeasurementDataGridViewRightResultColumnStereoHeaderText
            Else
                ' Mono collapses the right column by giving it a weight of 1 and hiding it, so the
                ' left column takes the width. Both headers become blank.
                LevelMeasurementResultDataGridView.Columns(mLevelMeasurementDataGridViewRightResultColumnIndex).FillWeight = 1
                LevelMeasurementResultDataGridView.Columns(mLevelMeasurementDataGridViewRightResultColumnIndex).Visible = False
                LevelMeasurementResultDataGridView.Columns(mLevelMeasurementDataGridViewLeftResultColumnIndex).HeaderText = mMeasurementDataGridViewLeftResultColumnMonoHeaderText
                LevelMeasurementResultDataGridView.Columns(mLevelMeasurementDataGridViewRightResultColumnIndex).HeaderText = mMeasurementDataGridViewLeftResultColumnMonoHeaderText
            End If

            ' The reference entry is always added, so the list has at least one element and Count
            ' > 1 below means at least one relative result is enabled.
            Dim levelMeasurementDisplayOrderReference As New LevelMeasurementDisplayOrder()

            levelMeasurementDisplayOrderReference.referenceFrequencyID = True
            levelMeasurementDisplayOrderReference.resultEnabled = True
            ' The reference frequency text is turned into a number only for sorting and for the
            ' bar graph; row 0 below uses the original text.
            levelMeasurementDisplayOrderReference.resultFrequency = ConversionFunctions.ConvertMeasurementFrequencyStringToNumeric(mLevelMeasurementResult.referenceResultFrequency, mLevelMeasurementResult.referenceResultFrequencyUnits)
            levelMeasurementDisplayOrderReference.resultFrequencyUnits = mLevelMeasurementResult.referenceResultFrequencyUnits
            ' Relative results are in dBr against the reference, so the reference entry holds zero
            ' on both channels.
            levelMeasurementDisplayOrderReference.leftChannelResult = "0.00"
            levelMeasurementDisplayOrderReference.leftChannelLimitCheckStatus = mLevelMeasurementResult.leftChannelReferenceLimitCheckStatus
            levelMeasurementDisplayOrderReference.rightChannelResult = "0.00"
            levelMeasurementDisplayOrderReference.rightChannelLimitCheckStatus = mLevelMeasurementResult.rightChannelReferenceLimitCheckStatus

            ' The reference goes into the list so that, once sorted, it appears among the relative
            ' frequencies at its own position.
            levelMeasurementDisplayOrderList.Add(levelMeasurementDisplayOrderReference)

            ' Each relative slot is copied only when enabled. Disabled slots leave no entry, no
            ' row and no bar. The four blocks differ only in which result fields they read.
            If (levelMeasurementResult.relative1ResultEnabled = True) Then
                Dim levelMeasurementDisplayOrderRelative1 As New LevelMeasurementDisplayOrder()
                levelMeasurementDisplayOrderRelative1.referenceFrequencyID = False
                levelMeasurementDisplayOrderRelative1.resultEnabled = mLevelMeasurementResult.relative1ResultEnabled
                levelMeasurementDisplayOrderRelative1.resultFrequency = ConversionFunctions.ConvertMeasurementFrequencyStringToNumeric(mLevelMeasurementResult.relative1ResultFrequency, mLevelMeasurementResult.relative1ResultFrequencyUnits)
                levelMeasurementDisplayOrderRelative1.resultFrequencyUnits = mLevelMeasurementResult.relative1ResultFrequencyUnits
                levelMeasurementDisplayOrderRelative1.leftChannelResult = mLevelMeasurementResult.leftChannelRelative1Result
                levelMeasurementDisplayOrderRelative1.leftChannelLimitCheckStatus = mLevelMeasurementResult.leftChannelRelative1LimitCheckStatus
                levelMeasurementDisplayOrderRelative1.rightChannelResult = mLevelMeasurementResult.rightChannelRelative1Result
                levelMeasurementDisplayOrderRelative1.rightChannelLimitCheckStatus = mLevelMeasurementResult.rightChannelRelative1LimitCheckStatus

                levelMeasurementDisplayOrderList.Add(levelMeasurementDisplayOrderRelative1)
            End If

            If (levelMeasurementResult.relative2ResultEnabled = True) Then
                Dim levelMeasurementDisplayOrderRelative2 As New LevelMeasurementDisplayOrder()
                levelMeasurementDisplayOrderRelative2.referenceFrequencyID = False
                levelMeasurementDisplayOrderRelative2.resultEnabled = mLevelMeasurementResult.relative2ResultEnabled
                levelMeasurementDisplayOrderRelative2.resultFrequency = ConversionFunctions.ConvertMeasurementFrequencyStringToNumeric(mLevelMeasurementResult.relative2ResultFrequency, mLevelMeasurementResult.relative2ResultFrequencyUnits)
                levelMeasurementDisplayOrderRelative2.resultFrequencyUnits = mLevelMeasurementResult.relative2ResultFrequencyUnits
                levelMeasurementDisplayOrderRelative2.leftChannelResult = mLevelMeasurementResult.leftChannelRelative2Result
                levelMeasurementDisplayOrderRelative2.leftChannelLimitCheckStatus = mLevelMeasurementResult.leftChannelRelative2LimitCheckStatus
                levelMeasurementDisplayOrderRelative2.rightChannelResult = mLevelMeasurementResult.rightChannelRelative2Result
                levelMeasurementDisplayOrderRelative2.rightChannelLimitCheckStatus = mLevelMeasurementResult.rightChannelRelative2LimitCheckStatus

                levelMeasurementDisplayOrderList.Add(levelMeasurementDisplayOrderRelative2)
            End If

            If (levelMeasurementResult.relative3ResultEnabled = True) Then
                Dim levelMeasurementDisplayOrderRelative3 As New LevelMeasurementDisplayOrder()
                levelMeasurementDisplayOrderRelative3.referenceFrequencyID = False
                levelMeasurementDisplayOrderRelative3.resultEnabled = mLevelMeasurementResult.relative3ResultEnabled
                levelMeasurementDisplayOrderRelative3.resultFrequency = ConversionFunctions.ConvertMeasurementFrequencyStringToNumeric(mLevelMeasurementResult.relative3ResultFrequency, mLevelMeasurementResult.relative3ResultFrequencyUnits)
                levelMeasurementDisplayOrderRelative3.resultFrequencyUnits = mLevelMeasurementResult.relative3ResultFrequencyUnits
                levelMeasurementDisplayOrderRelative3.leftChannelResult = mLevelMeasurementResult.leftChannelRelative3Result
                levelMeasurementDisplayOrderRelative3.leftChannelLimitCheckStatus = mLevelMeasurementResult.leftChannelRelative3LimitCheckStatus
                levelMeasurementDisplayOrderRelative3.rightChannelResult = mLevelMeasurementResult.rightChannelRelative3Result
                levelMeasurementDisplayOrderRelative3.rightChannelLimitCheckStatus = mLevelMeasurementResult.rightChannelRelative3LimitCheckStatus

                levelMeasurementDisplayOrderList.Add(levelMeasurementDisplayOrderRelative3)
            End If

            If (levelMeasurementResult.relative4ResultEnabled = True) Then
                Dim levelMeasurementDisplayOrderRelative4 As New LevelMeasurementDisplayOrder()
                levelMeasurementDisplayOrderRelative4.referenceFrequencyID = False
                levelMeasurementDisplayOrderRelative4.resultEnabled = mLevelMeasurementResult.relative4ResultEnabled
                levelMeasurementDisplayOrderRelative4.resultFrequency = ConversionFunctions.ConvertMeasurementFrequencyStringToNumeric(mLevelMeasurementResult.relative4ResultFrequency, mLevelMeasurementResult.relative4ResultFrequencyUnits)
                levelMeasurementDisplayOrderRelative4.resultFrequencyUnits = mLevelMeasurementResult.relative4ResultFrequencyUnits
                levelMeasurementDisplayOrderRelative4.leftChannelResult = mLevelMeasurementResult.leftChannelRelative4Result
                levelMeasurementDisplayOrderRelative4.leftChannelLimitCheckStatus = mLevelMeasurementResult.leftChannelRelative4LimitCheckStatus
                levelMeasurementDisplayOrderRelative4.rightChannelResult = mLevelMeasurementResult.rightChannelRelative4Result
                levelMeasurementDisplayOrderRelative4.rightChannelLimitCheckStatus = mLevelMeasurementResult.rightChannelRelative4LimitCheckStatus

                levelMeasurementDisplayOrderList.Add(levelMeasurementDisplayOrderRelative4)
            End If

            ' Sort the list by frequency.
            levelMeasurementDisplayOrderList.Sort()

            ' Populate the reference result.
            rowIndex = 0
            ' Row 0 holds the absolute reference result with its own level units; it is written
            ' before, and apart from, the sorted rows.
            LevelMeasurementResultDataGridView.Rows.Add()
            levelMeasurementDataGridViewRow = LevelMeasurementResultDataGridView.Rows(rowIndex)
            ' Label example: frequency text "1" with units that ConversionFunctions renders as
            ' "kHz" gives "Ref. 1 kHz:".
            AddResultLabelToDataGridViewCell(levelMeasurementDataGridViewRow.Cells(mLevelMeasurementDataGridViewResultLabelColumnIndex), "Ref. " & levelMeasurementResult.referenceResultFrequency & " " & ConversionFunctions.ConvertFrequencyUnitsToText(levelMeasurementResult.referenceResultFrequencyUnits))
            ' Units come from the result's own level units through ConversionFunctions, not from
            ' the dBr constant used for relative rows.
            AddResultToDataGridViewCell(levelMeasurementDataGridViewRow.Cells(mLevelMeasurementDataGridViewLeftResultColumnIndex), levelMeasurementResult.leftChannelReferenceResult, ConversionFunctions.ConvertLevelUnitsToText(levelMeasurementResult.leftChannelReferenceResultUnits), levelMeasurementResult.leftChannelReferenceLimitCheckStatus, True)
            ' In mono the right column is hidden and its cell is left without a value.
            If (levelMeasurementResult.stereo = True) Then
                AddResultToDataGridViewCell(levelMeasurementDataGridViewRow.Cells(mLevelMeasurementDataGridViewRightResultColumnIndex), levelMeasurementResult.rightChannelReferenceResult, ConversionFunctions.ConvertLevelUnitsToText(levelMeasurementResult.rightChannelReferenceResultUnits), levelMeasurementResult.rightChannelReferenceLimitCheckStatus, True)
            End If

            ' Populate the relative results.
            If (levelMeasurementDisplayOrderList.Count > 1) Then

                ' This extra row comes before the loop. On a screen taller than 900 pixels,
                ' rowIndex moves past it, so it stays as a blank spacer under the reference row.
                rowIndex = rowIndex + 1
                ' On smaller screens rowIndex stays at this row, so the first sorted entry is
                ' written here. The loop's own Rows.Add calls then leave one unwritten row at the
                ' end.
                LevelMeasurementResultDataGridView.Rows.Add()

                ' Skip dummy row that might be there only for displaying purposes if screen resolution is greater than 1024*768.
                If (Screen.PrimaryScreen.Bounds.Height > 900) Then
                    ' Example with three list entries: rows 0 and 1 exist before the loop. On a
                    ' tall screen the entries go to rows 2, 3 and 4; otherwise to rows 1, 2 and 3,
                    ' with row 4 left empty.
                    rowIndex = rowIndex + 1
                End If

                ' Add a measurement result row for each entry of the list, which is sorted by frequency.
                Dim resultFrequency As UInt16
                ' Entries arrive in ascending frequency, so rows run from lowest to highest
                ' frequency, and the reference row appears again in its sorted position.
                For Each measurementLevel As LevelMeasurementDisplayOrder In levelMeasurementDisplayOrderList

                    resultFrequency = measurementLevel.resultFrequency
                    ' A row is added before each write, so the grid always has a row at rowIndex
                    ' when it is fetched below.
                    LevelMeasurementResultDataGridView.Rows.Add()

                    levelMeasurementDataGridViewRow = LevelMeasurementResultDataGridView.Rows(rowIndex)
                    ' The label is rebuilt from the numeric frequency and its units through
                    ' ConversionFunctions, so its text can differ from the original frequency
                    ' string.
                    AddResultLabelToDataGridViewCell(levelMeasurementDataGridViewRow.Cells(mLevelMeasurementDataGridViewResultLabelColumnIndex), ConversionFunctions.ConvertMeasurementFrequencyNumericToString(measurementLevel.resultFrequency, measurementLevel.resultFrequencyUnits) & " " & ConversionFunctions.ConvertFrequencyUnitsToText(measurementLevel.resultFrequencyUnits))
                    ' Sorted rows always use dBr units, including the reference entry's 0.00.
                    AddResultToDataGridViewCell(levelMeasurementDataGridViewRow.Cells(mLevelMeasurementDataGridViewLeftResultColumnIndex), measurementLevel.leftChannelResult, mLevelMeasurementRelativeResultUnitsText, measurementLevel.leftChannelLimitCheckStatus, True)
                    If (levelMeasurementResult.stereo = True) Then
                        AddResultToDataGridViewCell(levelMeasurementDataGridViewRow.Cells(mLevelMeasurementDataGridViewRightResultColumnIndex), measurementLevel.rightChannelResult, mLevelMeasurementRelativeResultUnitsText, measurementLevel.rightChannelLimitCheckStatus, True)
                    End If
                    ' Moves to the next row for the next entry; the grid already holds one more
                    ' row than the rows written so far.
                    rowIndex = rowIndex + 1

                Next

            End If

            If (IsNothing(mLevelMeasurementResultBarGraph) = False) Then
                ' The bar graph gets the same sorted list, so bars and rows share the same order
                ' and reference position.
                mLevelMeasurementResultBarGraph.UpdateLevelMeasurementResult(levelMeasurementResult, levelMeasurementDisplayOrderList)
                If (mLevelMeasurementDisplayMode = LevelMeasurementDisplayMode.BarGraph) Then
                    LevelMeasurementResultGroupBox.BackgroundImage = mLevelMeasurementResultBarGraph.bitmap
                End If
            End If

        Else

            ' Disabling resets the title, hides the grid and drops the background image. The
            ' display mode and button text are kept, so the mode returns when a later result is
            ' enabled.
            LevelMeasurementResultGroupBox.Enabled = False
            LevelMeasurementResultGroupBox.Text = mLevelTestName
            LevelMeasurementResultDataGridView.Visible = False
            LevelMeasurementResultGroupBox.BackgroundImage = Nothing

        End If

        ' Forces the grid to repaint now.
        LevelMeasurementResultDataGridView.Refresh()

    End Sub

    ''' <summary>
    ''' Applies a measurement configuration. With validateOnly True nothing happens. Otherwise all
    ''' result rows and bar graph data are cleared, the configuration is stored, and each group box
    ''' is enabled to match its flag. The level mode label is also updated. Titles are not touched
    ''' here.
    ''' </summary>
    Public Sub UpdateMeasurementConfiguration(ByVal measurementConfiguration As MeasurementConfiguration, ByVal validateOnly As Boolean)

        If (validateOnly = False) Then

            ' Clearing comes first, so results from the previous configuration never stay shown
            ' under the new one.
            ClearAllNumericMeasurements()
            mMeasurementConfiguration = measurementConfiguration

            If (mMeasurementConfiguration.levelMeasurementEnabled = True) Then
                LevelMeasurementResultGroupBox.Enabled = True
                ' Any mode other than Sequential is shown as Multitone.
                If (mMeasurementConfiguration.levelMeasurementConfiguration.measurementMode = MultipleFrequencyLevelMeasMode.Sequential) Then
                    LevelMeasurementModeLabel.Text = "Measurement Mode: Sequential"
                Else
                    LevelMeasurementModeLabel.Text = "Measurement Mode: Multitone"
                End If
            Else
                LevelMeasurementResultGroupBox.Enabled = False
                LevelMeasurementModeLabel.Text = "Measurement Mode:"
            End If

            ' For SINAD, THD and THD+N, disabling only turns the box off; their grids keep their
            ' current visibility.
            If (mMeasurementConfiguration.sinadMeasurementEnabled = True) Then
                SinadMeasurementResultGroupBox.Enabled = True
            Else
                SinadMeasurementResultGroupBox.Enabled = False
            End If

            If (mMeasurementConfiguration.thdMeasurementEnabled = True) Then
                ThdMeasurementResultGroupBox.Enabled = True
            Else
                ThdMeasurementResultGroupBox.Enabled = False
            End If

            If (mMeasurementConfiguration.thdPlusNMeasurementEnabled = True) Then
                ThdPlusNMeasurementResultGroupBox.Enabled = True
            Else
                ThdPlusNMeasurementResultGroupBox.Enabled = False
            End If

            ' For stereo separation, stereo phase and PESQ, disabling also hides the grid.
            If (mMeasurementConfiguration.stereoSeparationMeasurementEnabled = True) Then
                StereoSeparationMeasurementResultGroupBox.Enabled = True
            Else
                StereoSeparationMeasurementResultGroupBox.Enabled = False
                StereoSeparationMeasurementResultDataGridView.Visible = False
            End If

            If (mMeasurementConfiguration.stereoPhaseMeasurementEnabled = True) Then
                StereoPhaseMeasurementResultGroupBox.Enabled = True
            Else
                StereoPhaseMeasurementResultGroupBox.Enabled = False
                StereoPhaseMeasurementResultDataGridView.Visible = False
            End If

            If (mMeasurementConfiguration.pesqMeasurementEnabled = True) Then
                PesqMeasurementResultGroupBox.Enabled = True
            Else
                PesqMeasurementResultGroupBox.Enabled = False
                PesqMeasurementResultDataGridView.Visible = False
            End If

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the single SINAD row from one result. When enabled, it sets the averaging title,
    ''' configures the stereo or mono columns, and writes the left and optional right values in dB
    ''' with their limit status. When disabled, it disables the box and hides the grid.
    ''' </summary>
    Public Sub UpdateSinadMeasurementResult(ByVal sinadMeasurementResult As SinadMeasurementResult)

        Dim sinadMeasurementDataGridViewRow As DataGridViewRow
        Dim sinadMeasurementDataGridViewRowCollection As New DataGridViewRowCollection(SinadMeasurementResultDataGridView)

        mSinadMeasurementResult = sinadMeasurementResult

        ' The result's own enabled flag decides the branch, whatever the last configuration said.
        If (sinadMeasurementResult.enabled = True) Then

            SinadMeasurementResultGroupBox.Enabled = True
            ' Example: avgCount 2 and avgSize 4 give the title "SINAD (2/4)".
            If (sinadMeasurementResult.avgSize > 1) Then
                SinadMeasurementResultGroupBox.Text = String.Format("{0} ({1}/{2})", mSINADTestName, sinadMeasurementResult.avgCount, sinadMeasurementResult.avgSize)
            Else
                SinadMeasurementResultGroupBox.Text = mSINADTestName
            End If
            ' The grid is shown and emptied before the row is built, so exactly one result row
            ' exists afterwards.
            SinadMeasurementResultDataGridView.Visible = True
            SinadMeasurementResultDataGridView.Rows.Clear()
            If (sinadMeasurementResult.stereo = True) Then
                SinadMeasurementResultDataGridView.Columns(mSinadMeasurementDataGridViewRightResultColumnIndex).FillWeight = mSinadMeasurementDataGridViewRightResultColumnFillWeight
                SinadMeasurementResultDataGridView.Columns(mSinadMeasurementDataGridViewRightResultColumnIndex).Visible = True
                SinadMeasurementResultDataGridView.Columns(mSinadMeasurementDataGridViewLeftResultColumnIndex).HeaderText = mMeasurementDataGridViewLeftResultColumnStereoHeaderText
                SinadMeasurementResultDataGridView.Columns(mSinadMeasurementDataGridViewRightResultColumnIndex).HeaderText = mMeasurementDataGridViewRightResultColumnStereoHeaderText
            Else
                ' Mono narrows and hides the right column, and both headers become blank.
                SinadMeasurementResultDataGridView.Columns(mSinadMeasurementDataGridViewRightResultColumnIndex).FillWeight = 1
                SinadMeasurementResultDataGridView.Columns(mSinadMeasurementDataGridViewRightResultColumnIndex).Visible = False
                SinadMeasurementResultDataGridView.Columns(mSinadMeasurementDataGridViewRightResultColumnIndex).HeaderText = mMeasurementDataGridViewLeftResultColumnMonoHeaderText
                SinadMeasurementResultDataGridView.Columns(mSinadMeasurementDataGridViewLeftResultColumnIndex).HeaderText = mMeasurementDataGridViewLeftResultColumnMonoHeaderText
            End If

            ' Add the measurement result values.
            SinadMeasurementResultDataGridView.Rows.Add()
            ' Row 0 is the only row; its label column is not written, so that cell keeps no value.
            sinadMeasurementDataGridViewRow = SinadMeasurementResultDataGridView.Rows(0)
            AddResultToDataGridViewCell(sinadMeasurementDataGridViewRow.Cells(mSinadMeasurementDataGridViewLeftResultColumnIndex), sinadMeasurementResult.leftChannelResult, mSinadMeasurementResultUnitsText, sinadMeasurementResult.leftChannelLimitCheckStatus, True)
            If (sinadMeasurementResult.stereo = True) Then
                AddResultToDataGridViewCell(sinadMeasurementDataGridViewRow.Cells(mSinadMeasurementDataGridViewRightResultColumnIndex), sinadMeasurementResult.rightChannelResult, mSinadMeasurementResultUnitsText, sinadMeasurementResult.rightChannelLimitCheckStatus, True)
            End If

        Else

            ' The disabled path resets the title so no averaging counter is left behind.
            SinadMeasurementResultGroupBox.Enabled = False
            SinadMeasurementResultGroupBox.Text = mSINADTestName
            SinadMeasurementResultDataGridView.Visible = False

        End If

    End Sub

    ''' <summary>
    ''' Shows the single stereo phase value in column 1 with a unit symbol built from one code page
    ''' 1252 byte. The unit is appended with no space, and the value keeps its limit colour and
    ''' suffix. When disabled, the box is disabled and the grid hidden.
    ''' </summary>
    Public Sub UpdateStereoPhaseMeasurementResult(ByVal stereoPhaseMeasurementResult As StereoPhaseMeasurementResult)

        Dim stereoPhaseMeasurementDataGridViewRow As DataGridViewRow
        Dim stereoPhaseMeasurementDataGridViewRowCollection As New DataGridViewRowCollection(StereoPhaseMeasurementResultDataGridView)

        mStereoPhaseMeasurementResult = stereoPhaseMeasurementResult

        If (stereoPhaseMeasurementResult.enabled = True) Then

            StereoPhaseMeasurementResultGroupBox.Enabled = True
            If (stereoPhaseMeasurementResult.avgSize > 1) Then
                StereoPhaseMeasurementResultGroupBox.Text = String.Format("{0} ({1}/{2})", mStereoPhaseTestName, stereoPhaseMeasurementResult.avgCount, stereoPhaseMeasurementResult.avgSize)
            Else
                StereoPhaseMeasurementResultGroupBox.Text = mStereoPhaseTestName
            End If
            StereoPhaseMeasurementResultDataGridView.Visible = True
            StereoPhaseMeasurementResultDataGridView.Rows.Clear()
            ' Only one result column is used, and its header is blank.
            StereoPhaseMeasurementResultDataGridView.Columns(mStereoPhaseMeasurementDataGridViewResultColumnIndex).HeaderText = mMeasurementDataGridViewLeftResultColumnMonoHeaderText

            'Phase values used a degree sign instead of the whole degrees word
            StereoPhaseMeasurementResultDataGridView.Rows.Add()
            stereoPhaseMeasurementDataGridViewRow = StereoPhaseMeasurementResultDataGridView.Rows(0)
            ' Builds the unit text from a one-byte array in code page 1252. Encoding.Convert
            ' re-encodes it as UTF-16 bytes, and GetString then turns those into a one-character
            ' string.
            Dim bytesDegreeSign(0) As Byte
            bytesDegreeSign(0) = &HB0
            Dim ascIIBytes = Encoding.GetEncoding(1252)
            Dim unicodeBytes As Byte()
            unicodeBytes = Encoding.Convert(ascIIBytes, Encoding.Unicode, bytesDegreeSign)
            ' separateUnits is False here, so the symbol follows the number directly, e.g. "
            ' 12.5" followed by the symbol and then "  Pass".
            AddResultToDataGridViewCell(stereoPhaseMeasurementDataGridViewRow.Cells(mStereoPhaseMeasurementDataGridViewResultColumnIndex), stereoPhaseMeasurementResult.result, Encoding.Unicode.GetString(unicodeBytes), stereoPhaseMeasurementResult.limitCheckStatus, False)

        Else

            StereoPhaseMeasurementResultGroupBox.Enabled = False
            StereoPhaseMeasurementResultGroupBox.Text = mStereoPhaseTestName
            StereoPhaseMeasurementResultDataGridView.Visible = False

        End If

    End Sub

    ''' <summary>
    ''' Shows the single stereo separation value in dB in column 1, with its limit colour and
    ''' suffix. When disabled, the box is disabled and the grid hidden.
    ''' </summary>
    Public Sub UpdateStereoSeparationMeasurementResult(ByVal stereoSeparationMeasurementResult As StereoSeparationMeasurementResult)

        Dim stereoSeparationMeasurementDataGridViewRow As DataGridViewRow
        Dim stereoSeparationMeasurementDataGridViewRowCollection As New DataGridViewRowCollection(StereoSeparationMeasurementResultDataGridView)

        mStereoSeparationMeasurementResult = stereoSeparationMeasurementResult

        If (stereoSeparationMeasurementResult.enabled = True) Then

            StereoSeparationMeasurementResultGroupBox.Enabled = True
            If (stereoSeparationMeasurementResult.avgSize > 1) Then
                StereoSeparationMeasurementResultGroupBox.Text = String.Format("{0} ({1}/{2})", mStereoSepTestName, stereoSeparationMeasurementResult.avgCount, stereoSeparationMeasurementResult.avgSize)
            Else
                StereoSeparationMeasurementResultGroupBox.Text = mStereoSepTestName
            End If
            StereoSeparationMeasurementResultDataGridView.Visible = True
            StereoSeparationMeasurementResultDataGridView.Rows.Clear()
            ' The single result column gets a blank header, the same as mono grids.
            StereoSeparationMeasurementResultDataGridView.Columns(mStereoSeparationMeasurementDataGridViewResultColumnIndex).HeaderText = mMeasurementDataGridViewLeftResultColumnMonoHeaderText

            ' No second column for stereo separation.
            StereoSeparationMeasurementResultDataGridView.Rows.Add()
            stereoSeparationMeasurementDataGridViewRow = StereoSeparationMeasurementResultDataGridView.Rows(0)
            ' The units are separated by a space, e.g. "  45.0 dB   Fail L" in red for a result
            ' below its lower limit.
            AddResultToDataGridViewCell(stereoSeparationMeasurementDataGridViewRow.Cells(mStereoSeparationMeasurementDataGridViewResultColumnIndex), stereoSeparationMeasurementResult.result, mStereoSeparationMeasurementResultUnitsText, stereoSeparationMeasurementResult.limitCheckStatus, True)

        Else

            StereoSeparationMeasurementResultGroupBox.Enabled = False
            StereoSeparationMeasurementResultGroupBox.Text = mStereoSepTestName
            StereoSeparationMeasurementResultDataGridView.Visible = False

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the THD row the same way as SINAD, choosing the unit text from the result's unit
    ''' setting: dB for ThdMeasurementResultUnits.dB, otherwise percent.
    ''' </summary>
    Public Sub UpdateThdMeasurementResult(ByVal thdMeasurementResult As ThdMeasurementResult)

        Dim thdMeasurementDataGridViewRow As DataGridViewRow
        Dim thdMeasurementDataGridViewRowCollection As New DataGridViewRowCollection(ThdMeasurementResultDataGridView)

        mThdMeasurementResult = thdMeasurementResult

        If (thdMeasurementResult.enabled) Then

            ThdMeasurementResultGroupBox.Enabled = True
            If (thdMeasurementResult.avgSize > 1) Then
                ThdMeasurementResultGroupBox.Text = String.Format("{0} ({1}/{2})", mTHDTestName, thdMeasurementResult.avgCount, thdMeasurementResult.avgSize)
            Else
                ThdMeasurementResultGroupBox.Text = mTHDTestName
            End If
            ThdMeasurementResultDataGridView.Visible = True
            ThdMeasurementResultDataGridView.Rows.Clear()
            If (thdMeasurementResult.stereo) Then
                ThdMeasurementResultDataGridView.Columns(mThdMeasurementDataGridViewRightResultColumnIndex).FillWeight = mThdMeasurementDataGridViewRightResultColumnFillWeight
                ThdMeasurementResultDataGridView.Columns(mThdMeasurementDataGridViewRightResultColumnIndex).Visible = True
                ThdMeasurementResultDataGridView.Columns(mThdMeasurementDataGridViewLeftResultColumnIndex).HeaderText = mMeasurementDataGridViewLeftResultColumnStereoHeaderText
                ThdMeasurementResultDataGridView.Columns(mThdMeasurementDataGridViewRightResultColumnIndex).HeaderText = mMeasurementDataGridViewRightResultColumnStereoHeaderText
            Else
                ThdMeasurementResultDataGridView.Columns(mThdMeasurementDataGridViewRightResultColumnIndex).FillWeight = 1
                ThdMeasurementResultDataGridView.Columns(mThdMeasurementDataGridViewRightResultColumnIndex).Visible = False
                ThdMeasurementResultDataGridView.Columns(mThdMeasurementDataGridViewLeftResultColumnIndex).HeaderText = mMeasurementDataGridViewLeftResultColumnMonoHeaderText
                ThdMeasurementResultDataGridView.Columns(mThdMeasurementDataGridViewRightResultColumnIndex).HeaderText = mMeasurementDataGridViewLeftResultColumnMonoHeaderText
            End If

            ThdMeasurementResultDataGridView.Rows.Add()
            thdMeasurementDataGridViewRow = ThdMeasurementResultDataGridView.Rows(0)
            ' IIf evaluates both branches and returns Object, so ToString is needed to pass a
            ' String. The units come from the THD+N constants, which hold the same texts.
            AddResultToDataGridViewCell(thdMeasurementDataGridViewRow.Cells(mThdMeasurementDataGridViewLeftResultColumnIndex), thdMeasurementResult.leftChannelResult, IIf(thdMeasurementResult.resultUnits = ThdMeasurementResultUnits.dB, mThdPlusNMeasurementResultUnitsdBText, mThdPlusNMeasurementResultUnitsPcText).ToString(), thdMeasurementResult.leftChannelLimitCheckStatus, True)
            If (thdMeasurementResult.stereo = True) Then
                AddResultToDataGridViewCell(thdMeasurementDataGridViewRow.Cells(mThdMeasurementDataGridViewRightResultColumnIndex), thdMeasurementResult.rightChannelResult, IIf(thdMeasurementResult.resultUnits = ThdMeasurementResultUnits.dB, mThdPlusNMeasurementResultUnitsdBText, mThdPlusNMeasurementResultUnitsPcText).ToString, thdMeasurementResult.rightChannelLimitCheckStatus, True)
            End If

        Else

            ThdMeasurementResultGroupBox.Enabled = False
            ThdMeasurementResultGroupBox.Text = mTHDTestName
            ThdMeasurementResultDataGridView.Visible = False

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the THD+N row like THD. The unit text is chosen once, before the enabled check,
    ''' from the stored result's unit setting.
    ''' </summary>
    Public Sub UpdateThdPlusNMeasurementResult(ByVal thdPlusNMeasurementResult As ThdPlusNMeasurementResult)

        Dim thdPlusNMeasurementDataGridViewRow As DataGridViewRow
        Dim thdPlusNMeasurementDataGridViewRowCollection As New DataGridViewRowCollection(ThdPlusNMeasurementResultDataGridView)
        Dim unitsTextString As String

        mThdPlusNMeasurementResult = thdPlusNMeasurementResult

        ' Any unit setting other than dB shows "%".
        If (mThdPlusNMeasurementResult.resultUnits = ThdMeasurementResultUnits.dB) Then
            unitsTextString = mThdPlusNMeasurementResultUnitsdBText
        Else
            unitsTextString = mThdPlusNMeasurementResultUnitsPcText
        End If

        If (thdPlusNMeasurementResult.enabled = True) Then

            ThdPlusNMeasurementResultGroupBox.Enabled = True
            If (thdPlusNMeasurementResult.avgSize > 1) Then
                ThdPlusNMeasurementResultGroupBox.Text = String.Format("{0} ({1}/{2})", mTHDplusNTestName, thdPlusNMeasurementResult.avgCount, thdPlusNMeasurementResult.avgSize)
            Else
                ThdPlusNMeasurementResultGroupBox.Text = mTHDplusNTestName
            End If
            ThdPlusNMeasurementResultDataGridView.Visible = True
            ThdPlusNMeasurementResultDataGridView.Rows.Clear()

            If (thdPlusNMeasurementResult.stereo = True) Then
                ThdPlusNMeasurementResultDataGridView.Columns(mThdPlusNMeasurementDataGridViewRightResultColumnIndex).FillWeight = mThdPlusNMeasurementDataGridViewRightResultColumnFillWeight
                ThdPlusNMeasurementResultDataGridView.Columns(mThdPlusNMeasurementDataGridViewRightResultColumnIndex).Visible = True
                ThdPlusNMeasurementResultDataGridView.Columns(mThdPlusNMeasurementDataGridViewLeftResultColumnIndex).HeaderText = mMeasurementDataGridViewLeftResultColumnStereoHeaderText
                ThdPlusNMeasurementResultDataGridView.Columns(mThdPlusNMeasurementDataGridViewRightResultColumnIndex).HeaderText = mMeasurementDataGridViewRightResultColumnStereoHeaderText
            Else
                ThdPlusNMeasurementResultDataGridView.Columns(mThdPlusNMeasurementDataGridViewRightResultColumnIndex).FillWeight = 1
                ThdPlusNMeasurementResultDataGridView.Columns(mThdPlusNMeasurementDataGridViewRightResultColumnIndex).Visible = False
                ThdPlusNMeasurementResultDataGridView.Columns(mThdPlusNMeasurementDataGridViewLeftResultColumnIndex).HeaderText = mMeasurementDataGridViewLeftResultColumnMonoHeaderText
                ThdPlusNMeasurementResultDataGridView.Columns(mThdPlusNMeasurementDataGridViewRightResultColumnIndex).HeaderText = mMeasurementDataGridViewLeftResultColumnMonoHeaderText
            End If
            ' Measurement result. No label cell.
            ThdPlusNMeasurementResultDataGridView.Rows.Add()
            thdPlusNMeasurementDataGridViewRow = ThdPlusNMeasurementResultDataGridView.Rows(0)
            ' The same unit text goes to both channels, so a stereo row always shows matching
            ' units.
            AddResultToDataGridViewCell(thdPlusNMeasurementDataGridViewRow.Cells(mThdPlusNMeasurementDataGridViewLeftResultColumnIndex), thdPlusNMeasurementResult.leftChannelResult, unitsTextString, thdPlusNMeasurementResult.leftChannelLimitCheckStatus, True)

            If (thdPlusNMeasurementResult.stereo = True) Then
                AddResultToDataGridViewCell(thdPlusNMeasurementDataGridViewRow.Cells(mThdPlusNMeasurementDataGridViewRightResultColumnIndex), thdPlusNMeasurementResult.rightChannelResult, unitsTextString, thdPlusNMeasurementResult.rightChannelLimitCheckStatus, True)
            End If

        Else

            ThdPlusNMeasurementResultGroupBox.Enabled = False
            ThdPlusNMeasurementResultGroupBox.Text = mTHDplusNTestName
            ThdPlusNMeasurementResultDataGridView.Visible = False

        End If

    End Sub

    ''' <summary>
    ''' Builds two rows, PESQ then MOS, with left and, for two speakers, right scores. Limit status
    ''' is shown only on the row picked by limitCheckTarget; the other row is written as
    ''' NotConfigured, in blue with no suffix. A status other than InvalidNone shows the warning box
    ''' under the grid.
    ''' </summary>
    Public Sub UpdatePesqMeasurementResult(ByVal pesqMeasurementResult As PesqMeasurementResult)

        Dim statusColumn As MeasurementResultLimitCheckStatus
        Dim pesqMeasurementDataGridViewRow As DataGridViewRow
        Dim pesqMeasurementDataGridViewRowCollection As New DataGridViewRowCollection(PesqMeasurementResultDataGridView)

        mPesqMeasurementResult = pesqMeasurementResult

        If (pesqMeasurementResult.enabled = True) Then

            PesqMeasurementResultGroupBox.Enabled = True
            If (pesqMeasurementResult.avgSize > 1) Then
                PesqMeasurementResultGroupBox.Text = String.Format("{0} ({1}/{2})", mPesqTestName, pesqMeasurementResult.avgCount, pesqMeasurementResult.avgSize)
            Else
                PesqMeasurementResultGroupBox.Text = mPesqTestName
            End If
            PesqMeasurementResultDataGridView.Visible = True
            PesqMeasurementResultDataGridView.Rows.Clear()
            ' The two-speaker flag plays the role the stereo flag has in the other grids.
            If (pesqMeasurementResult.twoSpeakers = True) Then
                PesqMeasurementResultDataGridView.Columns(mPesqMeasurementDataGridViewRightResultColumnIndex).FillWeight = mPesqMeasurementDataGridViewRightResultColumnFillWeight
                PesqMeasurementResultDataGridView.Columns(mPesqMeasurementDataGridViewRightResultColumnIndex).Visible = True
                PesqMeasurementResultDataGridView.Columns(mPesqMeasurementDataGridViewLeftResultColumnIndex).HeaderText = mMeasurementDataGridViewLeftResultColumnStereoHeaderText
                PesqMeasurementResultDataGridView.Columns(mPesqMeasurementDataGridViewRightResultColumnIndex).HeaderText = mMeasurementDataGridViewRightResultColumnStereoHeaderText
            Else
                PesqMeasurementResultDataGridView.Columns(mPesqMeasurementDataGridViewRightResultColumnIndex).FillWeight = 1
                PesqMeasurementResultDataGridView.Columns(mPesqMeasurementDataGridViewRightResultColumnIndex).Visible = False
                PesqMeasurementResultDataGridView.Columns(mPesqMeasurementDataGridViewLeftResultColumnIndex).HeaderText = mMeasurementDataGridViewLeftResultColumnMonoHeaderText
                PesqMeasurementResultDataGridView.Columns(mPesqMeasurementDataGridViewRightResultColumnIndex).HeaderText = mMeasurementDataGridViewLeftResultColumnMonoHeaderText
            End If

            ' PESQ score row.
            PesqMeasurementResultDataGridView.Rows.Add()
            ' Row 0 is the PESQ row; its label cell reads "PESQ:".
            pesqMeasurementDataGridViewRow = PesqMeasurementResultDataGridView.Rows(0)
            AddResultLabelToDataGridViewCell(pesqMeasurementDataGridViewRow.Cells(mPesqMeasurementDataGridViewResultLabelColumnIndex), "PESQ")

            ' Only the PesqOrMos target colours the PESQ row; for any other target its cells stay
            ' NotConfigured.
            If (pesqMeasurementResult.limitCheckTarget = PesqLimitCheckTarget.PesqOrMos) Then
                statusColumn = pesqMeasurementResult.leftChannelLimitCheckStatus
            Else
                statusColumn = MeasurementResultLimitCheckStatus.NotConfigured
            End If

            ' Scores have no units, so the cell is just the padded score, a space, the two-space
            ' separator and any suffix.
            AddResultToDataGridViewCell(pesqMeasurementDataGridViewRow.Cells(mPesqMeasurementDataGridViewLeftResultColumnIndex), pesqMeasurementResult.leftChannelPesqScore, String.Empty, statusColumn, True)
            If (pesqMeasurementResult.twoSpeakers = True) Then

                If (pesqMeasurementResult.limitCheckTarget = PesqLimitCheckTarget.PesqOrMos) Then
                    statusColumn = pesqMeasurementResult.rightChannelLimitCheckStatus
                Else
                    statusColumn = MeasurementResultLimitCheckStatus.NotConfigured
                End If

                AddResultToDataGridViewCell(pesqMeasurementDataGridViewRow.Cells(mPesqMeasurementDataGridViewRightResultColumnIndex), pesqMeasurementResult.rightChannelPesqScore, String.Empty, statusColumn, True)
            End If

            ' Row 1 is the MOS row; it is added only after row 0 is complete, so index 1 exists
            ' here.
            PesqMeasurementResultDataGridView.Rows.Add()
            pesqMeasurementDataGridViewRow = PesqMeasurementResultDataGridView.Rows(1)
            AddResultLabelToDataGridViewCell(pesqMeasurementDataGridViewRow.Cells(mPesqMeasurementDataGridViewResultLabelColumnIndex), "MOS")

            ' Only the MosOnly target colours the MOS row, so at most one of the two rows shows
            ' Pass/Fail for a given target.
            If (pesqMeasurementResult.limitCheckTarget = PesqLimitCheckTarget.MosOnly) Then
                statusColumn = pesqMeasurementResult.leftChannelLimitCheckStatus
            Else
                statusColumn = MeasurementResultLimitCheckStatus.NotConfigured
            End If

            AddResultToDataGridViewCell(pesqMeasurementDataGridViewRow.Cells(mPesqMeasurementDataGridViewLeftResultColumnIndex), pesqMeasurementResult.leftChannelMosScore, String.Empty, statusColumn, True)
            If (pesqMeasurementResult.twoSpeakers = True) Then
                If (pesqMeasurementResult.limitCheckTarget = PesqLimitCheckTarget.MosOnly) Then
                    statusColumn = pesqMeasurementResult.rightChannelLimitCheckStatus
                Else
                    statusColumn = MeasurementResultLimitCheckStatus.NotConfigured
                End If

                AddResultToDataGridViewCell(pesqMeasurementDataGridViewRow.Cells(mPesqMeasurementDataGridViewRightResultColumnIndex), pesqMeasurementResult.rightChannelMosScore, String.Empty, statusColumn, True)
            End If

            ' If warning is necessary show text box
            If pesqMeasurementResult.status = PesqMeasurementStatus.InvalidNone Then
                ' Hiding it again is needed because the box may still show the warning from an
                ' earlier result.
                PesqWarningTextBox.Visible = False
            Else
                ' The warning is sized and placed over the bottom of the grid before it is made
                ' visible.
                CreatePesqWarningMsg(pesqMeasurementResult.status)
                PesqWarningTextBox.Visible = True 'tell user there was a problem
            End If
        Else

            ' The disabled path also hides the warning, so no stale PESQ warning remains.
            PesqMeasurementResultGroupBox.Enabled = False
            PesqMeasurementResultGroupBox.Text = mPesqTestName
            PesqMeasurementResultDataGridView.Visible = False
            PesqWarningTextBox.Visible = False
        End If
    End Sub

#End Region

End Class
