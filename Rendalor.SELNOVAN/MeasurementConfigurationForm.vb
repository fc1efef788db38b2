' Holds the designer-side declarations of a Windows form for setting up audio measurements: the
' controls for picking PESQ reference and calibration files and showing calibration details, the
' caption text, column positions and widths used to build its settings, limits and summary grids,
' and the per-measurement table fields. It also holds the current mode, the measurement, test set
' and Bluetooth profile configurations, the chosen PESQ file names, and two public events. Two
' Win32 imports are declared for measuring windows and shortening file paths to a pixel width.
' Dispose releases the designer's component container before the base form tears down.
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase
Imports Rendalor.SELNOVAN.UIControls.Tables
Imports System.Runtime.InteropServices
Imports System.Text
Imports Rendalor.SELNOVAN.MT8855x.TestSet

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MeasurementConfigurationForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents lets event handlers bind to these controls with Handles clauses, and
    ''' assigning a new instance to a field moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents AddButton As System.Windows.Forms.Button
    Friend WithEvents PesqRefFileInfoLabel As System.Windows.Forms.Label
    Friend WithEvents PesqCalFileButton As System.Windows.Forms.Button
    Friend WithEvents PesqRefFileButton As System.Windows.Forms.Button
    Friend WithEvents PesqCalFileInfoLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' Two separate dialog instances are used, so the reference and calibration pickers each keep
    ''' their own last FileName between showings.
    ''' </summary>
    Friend WithEvents refOpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents calOpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents PesqCalInfoGroupBox As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' These labels come in pairs, a caption label and a matching Data label for each of time,
    ''' date, source and type.
    ''' </summary>
    Friend WithEvents CalTimeLabel As System.Windows.Forms.Label
    Friend WithEvents CalDateLabel As System.Windows.Forms.Label
    Friend WithEvents CalSourceLabel As System.Windows.Forms.Label
    Friend WithEvents CalTypeLabel As System.Windows.Forms.Label
    Friend WithEvents CalTimeDataLabel As System.Windows.Forms.Label
    Friend WithEvents CalDateDataLabel As System.Windows.Forms.Label
    Friend WithEvents CalSourceDataLabel As System.Windows.Forms.Label
    Friend WithEvents CalTypeDataLabel As System.Windows.Forms.Label
    Friend WithEvents RunPesqCalButton As System.Windows.Forms.Button

    ''' <summary>
    ''' PathCompactPath rewrites the StringBuilder in place, replacing part of the path with an
    ''' ellipsis so it fits dx pixels in the font selected into hDC. The builder needs enough
    ''' capacity for the result, and False means it failed. CharSet.Auto selects the Unicode entry
    ''' point on current Windows.
    ''' </summary>
    <DllImport("shlwapi.dll", EntryPoint:="PathCompactPath", CharSet:=CharSet.Auto)> _
    Private Shared Function PathCompactPath(ByVal hDC As IntPtr, ByVal lpszPath As StringBuilder, ByVal dx As Integer) As Boolean
    End Function
    ''' <summary>
    ''' GetWindowDC returns a device context for the whole window, non-client area included. Each
    ''' context it hands out must be given back with ReleaseDC, or the process leaks GDI resources.
    ''' </summary>
    Public Declare Function GetWindowDC Lib "user32" (ByVal hWnd As IntPtr) As IntPtr


#Region "Constants"

    ''' <summary>
    ''' The frequency response limits use three lower and three upper segments, each with its own
    ''' frequency and limit caption, so twelve captions in all.
    ''' </summary>
    Private Const mFrequencyResponseMeasurementFrequencyListButtonLabelText As String = "Configure"
    Private Const mFrequencyResponseMeasurementFrequencyListSettingDescriptionText As String = "Frequency List"
    Private Const mFrequencyResponseMeasurementLimitStartValueColumnText As String = "Start"
    Private Const mFrequencyResponseMeasurementLimitStopValueColumnText As String = "Stop"
    Private Const mFrequencyResponseMeasurementLowerSegment1FrequencyDescriptionText As String = "Lower Segment 1 Frequency"
    Private Const mFrequencyResponseMeasurementLowerSegment1LimitDescriptionText As String = "Lower Segment 1 Limit"
    Private Const mFrequencyResponseMeasurementLowerSegment2FrequencyDescriptionText As String = "Lower Segment 2 Frequency"
    Private Const mFrequencyResponseMeasurementLowerSegment2LimitDescriptionText As String = "Lower Segment 2 Limit"
    Private Const mFrequencyResponseMeasurementLowerSegment3FrequencyDescriptionText As String = "Lower Segment 3 Frequency"
    Private Const mFrequencyResponseMeasurementLowerSegment3LimitDescriptionText As String = "Lower Segment 3 Limit"
    Private Const mFrequencyResponseMeasurementNumberOfFrequencyStepsSettingDescriptionText As String = "Number of Frequency Steps"
    Private Const mFrequencyResponseMeasurementScaleSettingDescriptionText As String = "Frequency Scale"
    Private Const mFrequencyResponseMeasurementStartFrequencySettingDescriptionText As String = "Start Frequency"
    Private Const mFrequencyResponseMeasurementStopFrequencySettingDescriptionText As String = "Stop Frequency"
    Private Const mFrequencyResponseMeasurementSweepTypeSettingDescriptionText As String = "Sweep Type"
    Private Const mFrequencyResponseMeasurementReferenceFrequencySettingDescriptionText As String = "Reference Frequency"
    Private Const mFrequencyResponseMeasurementUpperSegment1FrequencyDescriptionText As String = "Upper Segment 1 Frequency"
    Private Const mFrequencyResponseMeasurementUpperSegment1LimitDescriptionText As String = "Upper Segment 1 Limit"
    Private Const mFrequencyResponseMeasurementUpperSegment2FrequencyDescriptionText As String = "Upper Segment 2 Frequency"
    Private Const mFrequencyResponseMeasurementUpperSegment2LimitDescriptionText As String = "Upper Segment 2 Limit"
    Private Const mFrequencyResponseMeasurementUpperSegment3FrequencyDescriptionText As String = "Upper Segment 3 Frequency"
    Private Const mFrequencyResponseMeasurementUpperSegment3LimitDescriptionText As String = "Upper Segment 3 Limit"
    Private Const mLevelMeasurementAnalogueReferenceFrequencyLimitDescriptionText As String = "Reference Frequency (Analogue)"
    Private Const mLevelMeasurementBluetoothReferenceFrequencyLimitDescriptionText As String = "Reference Frequency (Bluetooth)"
    ''' <summary>
    ''' Limit and setting captions for each measured frequency hold identical text, so a row's
    ''' caption alone does not tell which table it belongs to.
    ''' </summary>
    Private Const mLevelMeasurementFrequency1LimitDescriptionText As String = "Measured Frequency #1"
    Private Const mLevelMeasurementFrequency1SettingDescriptionText As String = "Measured Frequency #1"
    Private Const mLevelMeasurementFrequency2LimitDescriptionText As String = "Measured Frequency #2"
    Private Const mLevelMeasurementFrequency2SettingDescriptionText As String = "Measured Frequency #2"
    Private Const mLevelMeasurementFrequency3LimitDescriptionText As String = "Measured Frequency #3"
    Private Const mLevelMeasurementFrequency3SettingDescriptionText As String = "Measured Frequency #3"
    Private Const mLevelMeasurementFrequency4LimitDescriptionText As String = "Measured Frequency #4"
    Private Const mLevelMeasurementFrequency4SettingDescriptionText As String = "Measured Frequency #4"
    Private Const mLevelMeasurementReferenceFrequencySettingDescriptionText As String = "Reference Frequency"
    Private Const mMeasurementAveragingSettingDescriptionText As String = "Averaging"
    Private Const mMeasurementDisplayUnitsSettingDescriptionText As String = "Display Units"
    Private Const mMeasurementFrequencySettingDescriptionText As String = "Frequency"
    Private Const mMeasurementLevelSettingDescriptionText As String = "Level"
    Private Const mMeasurementLimitCheckingEnabledSettingDescriptionText As String = "Limit Checking"
    Private Const mMeasurementLimitLowerValueColumnDefaultText As String = "Lower Limit"
    ''' <summary>
    ''' The numeric values, not the order of declaration, set the limits grid's column order:
    ''' description 0, lower 1, upper 2, units 3.
    ''' </summary>
    Private Const mMeasurementLimitsDataGridViewDescriptionColumnIndex As Integer = 0
    Private Const mMeasurementLimitsDataGridViewLowerLimitColumnIndex As Integer = 1
    Private Const mMeasurementLimitsDataGridViewUnitsColumnIndex As Integer = 3
    Private Const mMeasurementLimitsDataGridViewUpperLimitColumnIndex As Integer = 2
    Private Const mMeasurementLimitsDataTableName As String = "MeasurementLimitsDataTable"
    Private Const mMeasurementLimitsDescriptionColumnName As String = "MeasurementLimitsDescriptionColumn"
    ''' <summary>
    ''' The four limits width values add up to 0.4 + 0.2 + 0.2 + 0.19 = 0.99, so they read as shares
    ''' that stay just below one.
    ''' </summary>
    Private Const mMeasurementLimitsDescriptionColumnWidth As Single = 0.4!
    Private Const mMeasurementLimitsLowerColumnName As String = "MeasurementLimitsLowerColumn"
    Private Const mMeasurementLimitsLowerColumnWidth As Single = 0.2!
    Private Const mMeasurementLimitsUnitsColumnName As String = "MeasurementLimitsUnitsColumn"
    Private Const mMeasurementLimitsUnitsColumnWidth As Single = 0.19!
    Private Const mMeasurementLimitsUpperColumnName As String = "MeasurementLimitsUpperColumn"
    Private Const mMeasurementLimitsUpperColumnWidth As Single = 0.2!
    Private Const mMeasurementLimitUpperValueColumnDefaultText As String = "Upper Limit"
    Private Const mMeasurementLowerLimitDescriptionText As String = "Measurement Lower Limit"
    ''' <summary>
    ''' Settings grid order is description 0, enabled 1, value 2, units 3. The enabled column sits
    ''' where the limits grid keeps its lower limit.
    ''' </summary>
    Private Const mMeasurementSettingsDataGridViewDescriptionColumnIndex As Integer = 0
    Private Const mMeasurementSettingsDataGridViewEnabledColumnIndex As Integer = 1
    Private Const mMeasurementSettingsDataGridViewValueColumnIndex As Integer = 2
    Private Const mMeasurementSettingsDataGridViewUnitsColumnIndex As Integer = 3
    Private Const mMeasurementSettingsDataTableName As String = "MeasurementSettingsDataTable"
    Private Const mMeasurementSettingsDescriptionColumnName As String = "MeasurementSettingsDescriptionColumn"
    ''' <summary>
    ''' These widths match the limits grid's set, adding up to 0.99 as well.
    ''' </summary>
    Private Const mMeasurementSettingsDescriptionColumnWidth As Single = 0.4!
    Private Const mMeasurementSettingsEnabledColumnName As String = "MeasurementSettingsEnabledColumn"
    Private Const mMeasurementSettingsEnabledColumnWidth As Single = 0.2!
    Private Const mMeasurementSettingsUnitsColumnName As String = "MeasurementSettingsUnitsColumn"
    Private Const mMeasurementSettingsUnitsColumnWidth As Single = 0.19!
    Private Const mMeasurementSettingsValueColumnName As String = "MeasurementSettingsValueColumn"
    Private Const mMeasurementSettingsValueColumnWidth As Single = 0.2!
    ''' <summary>
    ''' In the summary grid the configure column comes first, at 0, ahead of description 1 and
    ''' enabled 2.
    ''' </summary>
    Private Const mMeasurementSummaryDataGridViewDescriptionColumnIndex As Integer = 1
    Private Const mMeasurementSummaryDataGridViewEnabledColumnIndex As Integer = 2
    Private Const mMeasurementSummaryDataGridViewConfigureColumnIndex As Integer = 0
    Private Const mMeasurementUpperLimitDescriptionText As String = "Measurement Upper Limit"
    ''' <summary>
    ''' The graphical count is 3 and the numeric count is 6, nine rows between the two grids.
    ''' </summary>
    Private Const mGraphicalMeasDataGridViewNumRows As Integer = 3
    Private Const mNumericMeasDataGridViewNumRows As Integer = 6
    Private Const mStereoSeparationMeasurementChannelSettingDescriptionText As String = "Measured Channel"
    Private Const mThdMeasurementFrequencySettingDescriptionText As String = "Fundamental Frequency"
    Private Const mThdMeasurementHarmonicSelectionSettingDescriptionText As String = "Harmonic Selection"
    Private Const mThdMeasurementNumberOfHarmonicsSettingDescriptionText As String = "Number of Harmonics"
    ''' <summary>
    ''' Unlike its neighbours, this is a value for the harmonic selection setting rather than a row
    ''' caption.
    ''' </summary>
    Private Const mThdMeasurementUserSetHarmonicSelectionText As String = "User Set"
    Private Const mThdPlusNMeasurementResolutionSettingDescriptionText As String = "Measurement Resolution"
    ''' <summary>
    ''' "Number of Frequency Steps", "Start Frequency" and "Stop Frequency" are also used for the
    ''' frequency response captions, so the same text shows up for two measurements.
    ''' </summary>
    Private Const mThdPlusNvsFrequencyMeasurementNumberOfStepsSettingDescriptionText As String = "Number of Frequency Steps"
    Private Const mThdPlusNvsFrequencyMeasurementStartFrequencySettingDescriptionText As String = "Start Frequency"
    Private Const mThdPlusNvsFrequencyMeasurementStepSizeSettingDescriptionText As String = "Frequency Step Size"
    Private Const mThdPlusNvsFrequencyMeasurementStopFrequencySettingDescriptionText As String = "Stop Frequency"
    Private Const mThdPlusNvsLevelMeasurementNumberOfStepsSettingDescriptionText As String = "Number of Level Steps"
    Private Const mThdPlusNvsLevelMeasurementStartLevelSettingDescriptionText As String = "Start Level"
    Private Const mThdPlusNvsLevelMeasurementStepSizeSettingDescriptionText As String = "Level Step Size"
    Private Const mThdPlusNvsLevelMeasurementStopLevelSettingDescriptionText As String = "Stop Level"
    Private Const mVoltsUnitText As String = "V"


#End Region


#Region "Member variables"
    ''' <summary>
    ''' Fields other than constants begin as Nothing, False or zero until some code assigns them.
    ''' </summary>
    Private mMode As MeasurementMode
    Private mMeasurementConfiguration As MeasurementConfiguration
    Private mTestSetConfiguration As TestSetConfiguration

    Private mApplicableMeasurements As MT8855.ApplicableMeasurements
    Private mBluetoothConnectionEnabled As Boolean
    Private mBluetoothProfileConfiguration As BluetoothProfileConfiguration

    ''' <summary>
    ''' These two tables are ConfigSelectTable, while each measurement's own tables below are
    ''' SettingsTable.
    ''' </summary>
    Private NumericTable As ConfigSelectTable
    Private GraphicTable As ConfigSelectTable

    ''' <summary>
    ''' Most measurements have a settings table paired with a limits table. THD+N vs level, THD+N vs
    ''' frequency and FFT have only a settings table.
    ''' </summary>
    Private LevelSettings As SettingsTable
    Private LevelLimitCfg As SettingsTable
    Private THDplusNSettings As SettingsTable
    Private THDplusNLimitCfg As SettingsTable
    Private THDSettings As SettingsTable
    Private THDLimitCfg As SettingsTable
    Private SINADSettings As SettingsTable
    Private SINADLimitCfg As SettingsTable
    Private StereoSepSettings As SettingsTable
    Private StereoSepLimitCfg As SettingsTable
    Private StereoPhaseSettings As SettingsTable
    Private StereoPhaseLimitCfg As SettingsTable
    Private PesqSettings As SettingsTable
    Private PesqLimitCfg As SettingsTable
    ''' <summary>
    ''' Frequency response is the one measurement split over three settings tables (common, swept
    ''' and list) that share a single limits table.
    ''' </summary>
    Private FreqResponseCommonSettings As SettingsTable
    Private FreqResponseSweptSettings As SettingsTable
    Private FreqResponseListSettings As SettingsTable
    ''' <summary>
    ''' This Boolean starts as False until code sets it.
    ''' </summary>
    Private FreqResponseValid As Boolean
    Private FreqResponseLimitCfg As SettingsTable
    Private THDpNvsLevelSettings As SettingsTable
    Private THDpNvsFreqSettings As SettingsTable
    Private FFTSettings As SettingsTable


    ''' <summary>
    ''' The two PESQ file names start as Nothing until assigned.
    ''' </summary>
    Private mPesqRefFileName As String
    Private mPesqCalFileName As String
    ''' <summary>
    ''' This is an Integer width that starts at zero, which PathCompactPath's dx argument would take
    ''' in pixels.
    ''' </summary>
    Private mMaxPesqFilePathWidth As Integer
#End Region


#Region "Event Delegates"

    ''' <summary>
    ''' Both events are declared with named delegate types rather than EventHandler, so any handler
    ''' must match those delegates' signatures.
    ''' </summary>
    Public Event MeasurementConfigurationUpdated As MeasurementConfigurationUpdatedEventHandler
    Public Event PesqCalibrationRunRequested As PesqCalibrationRunRequestedEventHandler

#End Region


#Region "Constructor(s)/Dispose"

    'The form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are only disposed on an explicit Dispose call (disposing True), not from
        ' finalization. The Nothing check covers a form whose designer created no container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base Dispose always runs, whichever branch is taken, so the form's window handle and
        ' child controls are released even without a container.
        MyBase.Dispose(disposing)
    End Sub

#End Region
End Class
