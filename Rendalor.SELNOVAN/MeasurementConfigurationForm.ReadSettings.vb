' Builds the settings tables for the THD+N-vs-frequency and FFT measurements, and turns the form's
' tables back into a new MeasurementConfiguration when OK is pressed. OKButton_Click calls
' ReadConfiguration, which fills a fresh configuration from the form's reference-frequency
' controls and then hands it to ReadNumericConfiguration and ReadGraphicConfiguration. Those two
' call the per-measurement Read*Settings and Read*Limits functions. Each shown reader falls back
' to the stored mMeasurementConfiguration when its table was never built, so untouched
' measurements keep their saved values. The result is raised as an update event, and the form
' closes only if no handler marked validation as failed.
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase
Imports System.Drawing
Imports Rendalor.SELNOVAN.UIControls.Tables
Imports System.Windows.Forms
Imports Rendalor.SELNOVAN.MT8855x.TestSet

Partial Public Class MeasurementConfigurationForm
    Inherits System.Windows.Forms.Form

#Region "Configuration Form Controls"

#End Region

#Region "Form initialization method"

    ''' <summary>
    ''' Returns a four-column table (label, enable, value, units) whose cells start from the stored
    ''' THD+N-vs-frequency values. Each row is created with a numeric id, and the readers look rows
    ''' up by these numbers, such as 9 for result units and 5 for averaging. Changing an id here
    ''' without changing the matching reader would make that reader look up a different row.
    ''' </summary>
    Private Function CreateTHDpNvsFreqSettings() As SettingsTable

        ' Definitions
        Dim resultUnits As Dictionary(Of System.Enum, String)
        Dim row As TableRow
        Dim levelUnits As New Dictionary(Of System.Enum, String)

        Dim columnText(3) As String
        columnText(0) = "Setting Parameters"
        columnText(1) = "Enable"
        columnText(2) = "Value"
        columnText(3) = "Units"
        ' Assigning to the function name sets the return value, so every later AddRow goes into
        ' the table the caller receives.
        CreateTHDpNvsFreqSettings = New SettingsTable(columnText)
        CreateTHDpNvsFreqSettings.ForeColor = Color.Black

        ' The listed units are left out of the level combo (their display name is Nothing): a
        ' Bluetooth stimulus drops dBr, mV and V, and an analogue stimulus drops dBr and dBFS. The
        ' stored levelUnits should be one of the units left for the combo box to show it.
        If mMeasurementConfiguration.thdPlusNvsFrequencyMeasurementConfiguration.stimulusIsBluetooth = True Then
            levelUnits.Add(MeasurementLevelUnits.dBr, Nothing)
            levelUnits.Add(MeasurementLevelUnits.milliVolts, Nothing)
            levelUnits.Add(MeasurementLevelUnits.Volts, Nothing)
        Else
            levelUnits.Add(MeasurementLevelUnits.dBr, Nothing)
            levelUnits.Add(MeasurementLevelUnits.dBFS, Nothing)
        End If

        ' This table contains the settings parameters.
        row = New TableRow(16, Nothing)
        ' Every row holds four entries, one per column header. A Nothing entry leaves that column
        ' empty; here the level has no enable check box.
        row.Add(New TableCell(New System.Windows.Forms.Label, mMeasurementLevelSettingDescriptionText))
        row.Add(Nothing)
        row.Add(New TableCell(New System.Windows.Forms.TextBox, mMeasurementConfiguration.thdPlusNvsFrequencyMeasurementConfiguration.level))
        ' The combo starts on the stored level unit and gets the levelUnits dictionary built
        ' above, so the units marked Nothing are not offered.
        row.Add(New TableCell(New System.Windows.Forms.ComboBox, mMeasurementConfiguration.thdPlusNvsFrequencyMeasurementConfiguration.levelUnits, levelUnits))
        CreateTHDpNvsFreqSettings.AddRow(row)

        ' StartFrequency
        row = New TableRow(19, Nothing)
        row.Add(New TableCell(New System.Windows.Forms.Label, "Start Frequency"))
        row.Add(Nothing)
        row.Add(New TableCell(New System.Windows.Forms.TextBox, mMeasurementConfiguration.thdPlusNvsFrequencyMeasurementConfiguration.startFrequency))
        ' Unlike the level row, no dictionary is passed for the frequency units combo.
        row.Add(New TableCell(New System.Windows.Forms.ComboBox, mMeasurementConfiguration.thdPlusNvsFrequencyMeasurementConfiguration.startFrequencyUnits, Nothing))
        CreateTHDpNvsFreqSettings.AddRow(row)

        ' StopFrequency
        row = New TableRow(20, Nothing)
        row.Add(New TableCell(New System.Windows.Forms.Label, "Stop Frequency"))
        row.Add(Nothing)
        row.Add(New TableCell(New System.Windows.Forms.TextBox, mMeasurementConfiguration.thdPlusNvsFrequencyMeasurementConfiguration.stopFrequency))
        row.Add(New TableCell(New System.Windows.Forms.ComboBox, mMeasurementConfiguration.thdPlusNvsFrequencyMeasurementConfiguration.stopFrequencyUnits, Nothing))
        CreateTHDpNvsFreqSettings.AddRow(row)

        ' Number of steps
        row = New TableRow(21, Nothing)
        row.Add(New TableCell(New System.Windows.Forms.Label, "Number of Steps"))
        row.Add(Nothing)
        row.Add(New TableCell(New System.Windows.Forms.TextBox, mMeasurementConfiguration.thdPlusNvsFrequencyMeasurementConfiguration.numberOfFrequencySteps))
        ' The step count is a plain number, so the units column stays empty.
        row.Add(Nothing)
        CreateTHDpNvsFreqSettings.AddRow(row)

        ' This table contains the settings parameters.
        resultUnits = New Dictionary(Of System.Enum, String)
        ' Each dictionary entry maps an enum value to the text the combo shows, for example
        ' ThdMeasurementResultUnits.pct is shown as "%".
        resultUnits.Add(ThdMeasurementResultUnits.dB, "dB")
        resultUnits.Add(ThdMeasurementResultUnits.pct, "%")

        ' The units combo sits in column 3 of row 9. ReadTHDNSettings and ReadTHDSettings read
        ' result units from exactly TableRow(9)(3), so this position has to stay fixed.
        row = New TableRow(9, Nothing)
        row.Add(New TableCell(New System.Windows.Forms.Label, mMeasurementDisplayUnitsSettingDescriptionText))
        row.Add(Nothing)
        row.Add(Nothing)
        row.Add(New TableCell(New System.Windows.Forms.ComboBox, mMeasurementConfiguration.thdPlusNvsFrequencyMeasurementConfiguration.resultUnits, resultUnits))
        CreateTHDpNvsFreqSettings.AddRow(row)

        ' Averaging
        ' This table contains the settings parameters.
        row = New TableRow(5, Nothing)
        row.Add(New TableCell(New System.Windows.Forms.Label, mMeasurementAveragingSettingDescriptionText))
        ' The averaging row puts the check box in column 1 and the count in column 2. The readers
        ' take .Enabled from (5)(1) and .Text from (5)(2).
        row.Add(New TableCell(New System.Windows.Forms.CheckBox, mMeasurementConfiguration.thdPlusNvsFrequencyMeasurementConfiguration.averagingEnabled))
        row.Add(New TableCell(New System.Windows.Forms.TextBox, mMeasurementConfiguration.thdPlusNvsFrequencyMeasurementConfiguration.averagingNumber))
        row.Add(Nothing)
        CreateTHDpNvsFreqSettings.AddRow(row)

    End Function

    ''' <summary>
    ''' Returns a one-row table holding the FFT update mode, using the same four column headers as
    ''' the other settings tables.
    ''' </summary>
    Private Function CreateFftSettings() As SettingsTable

        ' Definitions
        Dim updateMode As Dictionary(Of System.Enum, String)
        Dim row As TableRow


        ' Setup Update Mode table
        Dim columnText(3) As String
        columnText(0) = "Setting Parameters"
        columnText(1) = "Enable"
        columnText(2) = "Value"
        columnText(3) = "Units"
        CreateFftSettings = New SettingsTable(columnText)
        CreateFftSettings.ForeColor = Color.Black

        ' FFT Update Mode settings
        updateMode = New Dictionary(Of System.Enum, String)
        ' The three FftUpdateMode values are shown as "Numerical", "Graphical" and "Both" in the
        ' combo.
        updateMode.Add(FftUpdateMode.Numeric, "Numerical")
        updateMode.Add(FftUpdateMode.Graphical, "Graphical")
        updateMode.Add(FftUpdateMode.Both, "Both")

        ' Update mode
        row = New TableRow(35, Nothing)
        row.Add(New TableCell(New System.Windows.Forms.Label, "Update Mode"))
        row.Add(Nothing)
        ' Here the combo is placed in the value column (2), not the units column, so a reader of
        ' row 35 has to look at column 2.
        row.Add(New TableCell(New System.Windows.Forms.ComboBox, mMeasurementConfiguration.fftMeasurementConfiguration.updateMode, updateMode))
        row.Add(Nothing)
        CreateFftSettings.AddRow(row)

    End Function

#End Region

    ''' <summary>
    ''' Removes every control from both tab pages. Controls.Clear only detaches the controls; it
    ''' does not dispose them.
    ''' </summary>
    Private Sub ClearSettingsLimitsTables()
        SettingsTab.Controls.Clear()
        LimitsTab.Controls.Clear()
    End Sub

    ''' <summary>
    ''' ByRef lets the final assignment clear the caller's own variable, so later "Is Nothing"
    ''' checks see the table as gone. The table is hidden before Dispose so it leaves the screen
    ''' first.
    ''' </summary>
    Private Sub ClearTable(ByRef tab As SettingsTable)
        If tab Is Nothing = False Then
            tab.Visible = False
            tab.Dispose()
            tab = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Forwards an update event from elsewhere through this form's own
    ''' OnMeasurementConfigurationUpdated, so listeners of the form receive it unchanged.
    ''' </summary>
    Private Sub MeasurementConfigurationUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As MeasurementConfigurationUpdatedEventArgs)
        OnMeasurementConfigurationUpdated(e)
    End Sub

    ''' <summary>
    ''' Reads the whole configuration from the tables, reports it together with whether the THD and
    ''' THD+N result units changed, and closes only when validation passes.
    ''' </summary>
    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click

        ' Declarations
        Dim configuration As MeasurementConfiguration
        Dim eventArgs As MeasurementConfigurationUpdatedEventArgs

        ' Load configuration from tables
        configuration = Me.ReadConfiguration()

        ' Send configuration to parent
        Dim thdResultUnitsChanged As Boolean = (mMeasurementConfiguration.thdMeasurementConfiguration.resultUnits <> configuration.thdMeasurementConfiguration.resultUnits)
        ' Both change flags compare the stored configuration with the one just read, so they must
        ' be computed before anything replaces mMeasurementConfiguration.
        Dim thdnResultUnitsChanged As Boolean = (mMeasurementConfiguration.thdPlusNMeasurementConfiguration.resultUnits <> configuration.thdPlusNMeasurementConfiguration.resultUnits)
        eventArgs = New MeasurementConfigurationUpdatedEventArgs(configuration, False, MeasurementValidationSettingsId.None, thdResultUnitsChanged, thdnResultUnitsChanged)
        ' Handlers receive the same eventArgs object, and ValidationFailed is read from it
        ' afterwards. A handler that rejects the configuration can therefore keep the form open.
        OnMeasurementConfigurationUpdated(eventArgs)

        ' Close form on success, only
        If eventArgs.ValidationFailed = False Then
            ' When validation fails the form stays open with the user's entries intact, so they
            ' can be corrected and OK pressed again.
            Me.Close()
        End If

    End Sub


    ''' <summary>
    ''' Starts from a new MeasurementConfiguration, so any field not written here or in the two
    ''' table readers keeps the constructor's value rather than the stored one.
    ''' </summary>
    Private Function ReadConfiguration() As MeasurementConfiguration
        Dim configuration As New MeasurementConfiguration()

        ' The reference frequency is taken as the raw text box text. The units and FFT resolution
        ' are converted from the combo text into enum values by ConversionFunctions.
        configuration.numericMeasurementConfiguration.referenceFrequency = ReferenceFrequencyTextBox.Text
        configuration.numericMeasurementConfiguration.referenceFrequencyUnits = ConversionFunctions.ConvertTextToFrequencyUnits(ReferenceFrequencyUnitsComboBox.Text)
        configuration.numericMeasurementConfiguration.resolution = ConversionFunctions.ConvertTextToFftResolutionOptions(FftResolutionComboBox.Text)

        ' Load configuration from Numeric and Graphic tables
        ReadNumericConfiguration(configuration)
        ReadGraphicConfiguration(configuration)
        Return configuration
    End Function


    ''' <summary>
    ''' When NumericTable exists, each measurement's enabled flag comes from a fixed row of
    ''' NumericTable.ConfigRows, and its settings and limits come from the matching reader. When it
    ''' is Nothing, all seven measurements are copied from the stored configuration.
    ''' </summary>
    Private Sub ReadNumericConfiguration(ByRef measCfg As MeasurementConfiguration)

        If NumericTable Is Nothing Then             ' Reading tables from parent after pre-validation
            ' With no numeric table, nothing can have been edited, so the enabled flag, settings
            ' and limits of every numeric measurement are taken from mMeasurementConfiguration.
            measCfg.levelMeasurementEnabled = mMeasurementConfiguration.levelMeasurementEnabled
            measCfg.levelMeasurementConfiguration = mMeasurementConfiguration.levelMeasurementConfiguration
            measCfg.levelMeasurementLimits = mMeasurementConfiguration.levelMeasurementLimits

            measCfg.thdPlusNMeasurementEnabled = mMeasurementConfiguration.thdPlusNMeasurementEnabled
            measCfg.thdPlusNMeasurementConfiguration = mMeasurementConfiguration.thdPlusNMeasurementConfiguration
            measCfg.thdPlusNMeasurementLimits = mMeasurementConfiguration.thdPlusNMeasurementLimits

            measCfg.thdMeasurementEnabled = mMeasurementConfiguration.thdMeasurementEnabled
            measCfg.thdMeasurementConfiguration = mMeasurementConfiguration.thdMeasurementConfiguration
            measCfg.thdMeasurementLimits = mMeasurementConfiguration.thdMeasurementLimits

            measCfg.sinadMeasurementEnabled = mMeasurementConfiguration.sinadMeasurementEnabled
            measCfg.sinadMeasurementConfiguration = mMeasurementConfiguration.sinadMeasurementConfiguration
            measCfg.sinadMeasurementLimits = mMeasurementConfiguration.sinadMeasurementLimits

            measCfg.stereoSeparationMeasurementEnabled = mMeasurementConfiguration.stereoSeparationMeasurementEnabled
            measCfg.stereoSeparationMeasurementConfiguration = mMeasurementConfiguration.stereoSeparationMeasurementConfiguration
            measCfg.stereoSeparationMeasurementLimits = mMeasurementConfiguration.stereoSeparationMeasurementLimits

            measCfg.stereoPhaseMeasurementEnabled = mMeasurementConfiguration.stereoPhaseMeasurementEnabled
            measCfg.stereoPhaseMeasurementConfiguration = mMeasurementConfiguration.stereoPhaseMeasurementConfiguration
            measCfg.stereoPhaseMeasurementLimits = mMeasurementConfiguration.stereoPhaseMeasurementLimits

            measCfg.pesqMeasurementEnabled = mMeasurementConfiguration.pesqMeasurementEnabled
            measCfg.pesqMeasurementConfiguration = mMeasurementConfiguration.pesqMeasurementConfiguration
            measCfg.pesqMeasurementLimits = mMeasurementConfiguration.pesqMeasurementLimits

        Else                                        ' Normal process of reading from tables
            ' The enabled flag comes from NumericTable, but ReadLevelSettings and ReadLevelLimits
            ' still fall back to stored values if their own tables are Nothing. A measurement can
            ' therefore be switched on here while keeping its saved details.
            measCfg.levelMeasurementEnabled = NumericTable.ConfigRows(0).Checked
            measCfg.levelMeasurementConfiguration = Me.ReadLevelSettings()
            measCfg.levelMeasurementLimits = Me.ReadLevelLimits()

            measCfg.thdPlusNMeasurementEnabled = NumericTable.ConfigRows(1).Checked
            measCfg.thdPlusNMeasurementConfiguration = Me.ReadTHDNSettings()
            measCfg.thdPlusNMeasurementLimits = Me.ReadTHDNLimits()

            measCfg.thdMeasurementEnabled = NumericTable.ConfigRows(2).Checked
            measCfg.thdMeasurementConfiguration = Me.ReadTHDSettings()
            measCfg.thdMeasurementLimits = Me.ReadTHDLimits()

            measCfg.sinadMeasurementEnabled = NumericTable.ConfigRows(3).Checked
            measCfg.sinadMeasurementConfiguration = Me.ReadSINADSettings()
            measCfg.sinadMeasurementLimits = Me.ReadSINADLimits()

            ' Row order in NumericTable differs from the order read here: stereo phase is row 4
            ' and stereo separation is row 5. Swapping these indexes would exchange the two
            ' enabled flags.
            measCfg.stereoSeparationMeasurementEnabled = NumericTable.ConfigRows(5).Checked
            measCfg.stereoSeparationMeasurementConfiguration = Me.ReadStereoSepSettings()
            measCfg.stereoSeparationMeasurementLimits = Me.ReadStereoSepLimits()

            measCfg.stereoPhaseMeasurementEnabled = NumericTable.ConfigRows(4).Checked
            measCfg.stereoPhaseMeasurementConfiguration = Me.ReadStereoPhaseSettings()
            measCfg.stereoPhaseMeasurementLimits = Me.ReadStereoPhaseLimits()

            measCfg.pesqMeasurementEnabled = NumericTable.ConfigRows(6).Checked
            measCfg.pesqMeasurementConfiguration = Me.ReadPesqSettings()
            measCfg.pesqMeasurementLimits = Me.ReadPesqLimits()

        End If

    End Sub

    ''' <summary>
    ''' With GraphicTable present, the enabled flags come from its ConfigRows: frequency response 0,
    ''' THD+N vs level 1, THD+N vs frequency 2, FFT 3. Only frequency response also reads limits.
    ''' Without the table, all four are copied from the stored configuration.
    ''' </summary>
    Private Sub ReadGraphicConfiguration(ByRef measCfg As MeasurementConfiguration)

        If GraphicTable Is Nothing Then     ' Reading tables from parent after pre-validation
            measCfg.fftMeasurementEnabled = mMeasurementConfiguration.fftMeasurementEnabled
            measCfg.fftMeasurementConfiguration = mMeasurementConfiguration.fftMeasurementConfiguration

            measCfg.frequencyResponseMeasurementEnabled = mMeasurementConfiguration.frequencyResponseMeasurementEnabled
            measCfg.frequencyResponseMeasurementConfiguration = mMeasurementConfiguration.frequencyResponseMeasurementConfiguration
            measCfg.frequencyResponseMeasurementLimits = mMeasurementConfiguration.frequencyResponseMeasurementLimits

            measCfg.thdPlusNvsLevelMeasurementEnabled = mMeasurementConfiguration.thdPlusNvsLevelMeasurementEnabled
            measCfg.thdPlusNvsLevelMeasurementConfiguration = mMeasurementConfiguration.thdPlusNvsLevelMeasurementConfiguration

            measCfg.thdPlusNvsFrequencyMeasurementEnabled = mMeasurementConfiguration.thdPlusNvsFrequencyMeasurementEnabled
            measCfg.thdPlusNvsFrequencyMeasurementConfiguration = mMeasurementConfiguration.thdPlusNvsFrequencyMeasurementConfiguration

        Else                                ' Normal process of reading from tables
            ' FFT is read first but lives in row 3 of GraphicTable, so row index and reading order
            ' are independent.
            measCfg.fftMeasurementEnabled = GraphicTable.ConfigRows(3).Checked
            measCfg.fftMeasurementConfiguration = Me.ReadFftSettings()

            measCfg.frequencyResponseMeasurementEnabled = GraphicTable.ConfigRows(0).Checked
            measCfg.frequencyResponseMeasurementConfiguration = Me.ReadFreqResponseSettings()
            measCfg.frequencyResponseMeasurementLimits = Me.ReadFreqResponseLimits()

            measCfg.thdPlusNvsLevelMeasurementEnabled = GraphicTable.ConfigRows(1).Checked
            measCfg.thdPlusNvsLevelMeasurementConfiguration = Me.ReadTHDplusNvsLevelSettings()

            measCfg.thdPlusNvsFrequencyMeasurementEnabled = GraphicTable.ConfigRows(2).Checked
            measCfg.thdPlusNvsFrequencyMeasurementConfiguration = Me.ReadTHDplusNvsFreqSettings()

        End If

    End Sub

    ''' <summary>
    ''' Reads the level settings by row id. Row 0 holds the measurement mode in column 2. Rows 1 to
    ''' 4 each hold one frequency, with enable in column 1, value in column 2 and units in column 3.
    ''' Row 5 holds averaging and row 6 limit checking. Returns the stored settings when
    ''' LevelSettings is Nothing.
    ''' </summary>
    Private Function ReadLevelSettings() As LevelMeasurementConfiguration

        If LevelSettings Is Nothing Then
            Return mMeasurementConfiguration.levelMeasurementConfiguration
        End If

        Dim levelSettingsCfg As New LevelMeasurementConfiguration()
        With levelSettingsCfg
            ' Units holds the selected enum value, and CInt turns it into its integer value before
            ' it is stored.
            .measurementMode = CInt(LevelSettings.TableRow(0)(2).Units)
            .frequency1Enabled = LevelSettings.TableRow(1)(1).Enabled
            .frequency2Enabled = LevelSettings.TableRow(2)(1).Enabled
            .frequency3Enabled = LevelSettings.TableRow(3)(1).Enabled
            .frequency4Enabled = LevelSettings.TableRow(4)(1).Enabled

            .frequency1 = LevelSettings.TableRow(1)(2).Text
            .frequency2 = LevelSettings.TableRow(2)(2).Text
            .frequency3 = LevelSettings.TableRow(3)(2).Text
            .frequency4 = LevelSettings.TableRow(4)(2).Text

            .frequency1Units = CInt(LevelSettings.TableRow(1)(3).Units)
            .frequency2Units = CInt(LevelSettings.TableRow(2)(3).Units)
            .frequency3Units = CInt(LevelSettings.TableRow(3)(3).Units)
            .frequency4Units = CInt(LevelSettings.TableRow(4)(3).Units)

            .averagingEnabled = LevelSettings.TableRow(5)(1).Enabled
            .averagingNumber = LevelSettings.TableRow(5)(2).Text
            .limitCheckingEnabled = LevelSettings.TableRow(6)(1).Enabled
        End With
        Return levelSettingsCfg

    End Function

    ''' <summary>
    ''' Lower limits come from column 1 and upper limits from column 2 of rows 1 to 4, one row per
    ''' frequency. Returns the stored limits when LevelLimitCfg is Nothing.
    ''' </summary>
    Private Function ReadLevelLimits() As LevelMeasurementLimits

        If LevelLimitCfg Is Nothing Then
            Return mMeasurementConfiguration.levelMeasurementLimits
        End If

        ' Declarations
        Dim limitsCfg As New LevelMeasurementLimits()

        With limitsCfg
            .frequency1LowerLimit = LevelLimitCfg.TableRow(1)(1).Text
            .frequency2LowerLimit = LevelLimitCfg.TableRow(2)(1).Text
            .frequency3LowerLimit = LevelLimitCfg.TableRow(3)(1).Text
            .frequency4LowerLimit = LevelLimitCfg.TableRow(4)(1).Text

            .frequency1UpperLimit = LevelLimitCfg.TableRow(1)(2).Text
            .frequency2UpperLimit = LevelLimitCfg.TableRow(2)(2).Text
            .frequency3UpperLimit = LevelLimitCfg.TableRow(3)(2).Text
            .frequency4UpperLimit = LevelLimitCfg.TableRow(4)(2).Text

            ' Only one pair of reference frequency limits is read: row 7 for analogue input or row
            ' 8 for Bluetooth input. The other pair keeps the stored value.
            If Me.FindReferenceFrequencyLevelValuesToUse(mBluetoothConnectionEnabled, mBluetoothProfileConfiguration) = False Then
                ' Analogue input case
                .referenceFrequencyLowerLimitAnalogue = LevelLimitCfg.TableRow(7)(1).Text
                .referenceFrequencyUpperLimitAnalogue = LevelLimitCfg.TableRow(7)(2).Text
                .referenceFrequencyLowerLimitBluetooth = mMeasurementConfiguration.levelMeasurementLimits.referenceFrequencyLowerLimitBluetooth
                .referenceFrequencyUpperLimitBluetooth = mMeasurementConfiguration.levelMeasurementLimits.referenceFrequencyUpperLimitBluetooth
            Else
                ' Bluetooth input case
                .referenceFrequencyLowerLimitBluetooth = LevelLimitCfg.TableRow(8)(1).Text
                .referenceFrequencyUpperLimitBluetooth = LevelLimitCfg.TableRow(8)(2).Text
                .referenceFrequencyLowerLimitAnalogue = mMeasurementConfiguration.levelMeasurementLimits.referenceFrequencyLowerLimitAnalogue
                .referenceFrequencyUpperLimitAnalogue = mMeasurementConfiguration.levelMeasurementLimits.referenceFrequencyUpperLimitAnalogue
            End If
        End With

        Return limitsCfg

    End Function

    ''' <summary>
    ''' Only result units, averaging and limit checking are read. Any other field of the new object
    ''' keeps whatever the constructor gives it.
    ''' </summary>
    Private Function ReadTHDNSettings() As ThdPlusNMeasurementConfiguration

        If THDplusNSettings Is Nothing Then
            Return mMeasurementConfiguration.thdPlusNMeasurementConfiguration
        End If

        Dim settingsCfg As New ThdPlusNMeasurementConfiguration()
        With settingsCfg
            ' Result units come from column 3 of row 9, the same cell that ReadTHDSettings reads
            ' with CType instead of CInt.
            .resultUnits = CInt(THDplusNSettings.TableRow(9)(3).Units)
            .averagingEnabled = THDplusNSettings.TableRow(5)(1).Enabled
            .averagingNumber = THDplusNSettings.TableRow(5)(2).Text
            .limitCheckingEnabled = THDplusNSettings.TableRow(6)(1).Enabled
        End With
        Return settingsCfg

    End Function

    ''' <summary>
    ''' THD+N limits share the ThdMeasurementLimits type with THD, and only the upper limit is read,
    ''' from column 2 of row 10.
    ''' </summary>
    Private Function ReadTHDNLimits() As ThdMeasurementLimits

        If THDplusNLimitCfg Is Nothing Then
            Return mMeasurementConfiguration.thdPlusNMeasurementLimits
        End If

        ' Declarations
        Dim limitsCfg As New ThdMeasurementLimits()
        With limitsCfg
            .upperLimit = THDplusNLimitCfg.TableRow(10)(2).Text
        End With
        Return limitsCfg

    End Function

    ''' <summary>
    ''' Adds harmonic selection (row 12, units column 2) and number of harmonics (row 13, value
    ''' column 2) to the common result units, averaging and limit-checking cells.
    ''' </summary>
    Private Function ReadTHDSettings() As ThdMeasurementConfiguration

        If THDSettings Is Nothing Then
            Return mMeasurementConfiguration.thdMeasurementConfiguration
        End If

        ' Declarations
        Dim settingsCfg As New ThdMeasurementConfiguration()
        With settingsCfg
            .harmonicSelection = CInt(THDSettings.TableRow(12)(2).Units)
            .numberOfHarmonics = THDSettings.TableRow(13)(2).Text
            .resultUnits = CType(THDSettings.TableRow(9)(3).Units, ThdMeasurementResultUnits)
            .averagingEnabled = THDSettings.TableRow(5)(1).Enabled
            .averagingNumber = THDSettings.TableRow(5)(2).Text
            .limitCheckingEnabled = THDSettings.TableRow(6)(1).Enabled
        End With
        Return settingsCfg

    End Function

    ''' <summary>
    ''' The THD limit table uses the same cell as THD+N, row 10 column 2, and fills only upperLimit.
    ''' </summary>
    Private Function ReadTHDLimits() As ThdMeasurementLimits

        If THDLimitCfg Is Nothing Then
            Return mMeasurementConfiguration.thdMeasurementLimits
        End If

        ' Definitions
        Dim limitsCfg As New ThdMeasurementLimits()
        With limitsCfg
            .upperLimit = THDLimitCfg.TableRow(10)(2).Text
        End With
        Return limitsCfg

    End Function

    ''' <summary>
    ''' SINAD has no measurement-specific settings here, so only the shared averaging row 5 and
    ''' limit-checking row 6 are read.
    ''' </summary>
    Private Function ReadSINADSettings() As SinadMeasurementConfiguration

        If SINADSettings Is Nothing Then
            Return mMeasurementConfiguration.sinadMeasurementConfiguration
        End If

        ' Definitions
        Dim settingsCfg As New SinadMeasurementConfiguration()
        With settingsCfg
            .averagingEnabled = SINADSettings.TableRow(5)(1).Enabled
            .averagingNumber = SINADSettings.TableRow(5)(2).Text
            .limitCheckingEnabled = SINADSettings.TableRow(6)(1).Enabled
        End With
        Return settingsCfg

    End Function

    ''' <summary>
    ''' SINAD has only a lower limit, read from column 1 of row 11, following the lower-in-column-1
    ''' layout used by the level limits.
    ''' </summary>
    Private Function ReadSINADLimits() As SinadMeasurementLimits

        If SINADLimitCfg Is Nothing Then
            Return mMeasurementConfiguration.sinadMeasurementLimits
        End If

        ' Definitions
        Dim limitsCfg As New SinadMeasurementLimits()
        With limitsCfg
            .lowerLimit = SINADLimitCfg.TableRow(11)(1).Text
        End With
        Return limitsCfg

    End Function

    ''' <summary>
    ''' The measured channel comes from the units held in column 2 of row 14, converted with CType
    ''' to StereoSeparationMeasurementChannel.
    ''' </summary>
    Private Function ReadStereoSepSettings() As StereoSeparationMeasurementConfiguration

        If StereoSepSettings Is Nothing Then
            Return mMeasurementConfiguration.stereoSeparationMeasurementConfiguration
        End If

        ' Definitions
        Dim settingsCfg As New StereoSeparationMeasurementConfiguration()
        With settingsCfg
            .measuredChannel = CType(StereoSepSettings.TableRow(14)(2).Units, StereoSeparationMeasurementChannel)
            .averagingEnabled = StereoSepSettings.TableRow(5)(1).Enabled
            .averagingNumber = StereoSepSettings.TableRow(5)(2).Text
            .limitCheckingEnabled = StereoSepSettings.TableRow(6)(1).Enabled
        End With
        Return settingsCfg

    End Function

    ''' <summary>
    ''' Like SINAD, stereo separation reads a single lower limit from column 1 of row 11.
    ''' </summary>
    Private Function ReadStereoSepLimits() As StereoSeparationMeasurementLimits

        If StereoSepLimitCfg Is Nothing Then
            Return mMeasurementConfiguration.stereoSeparationMeasurementLimits
        End If

        ' Definitions
        Dim limitsCfg As New StereoSeparationMeasurementLimits()
        With limitsCfg
            .lowerLimit = StereoSepLimitCfg.TableRow(11)(1).Text
        End With
        Return limitsCfg

    End Function

    ''' <summary>
    ''' Stereo phase reads only the shared averaging and limit-checking rows.
    ''' </summary>
    Private Function ReadStereoPhaseSettings() As StereoPhaseMeasurementConfiguration

        If StereoPhaseSettings Is Nothing Then
            Return mMeasurementConfiguration.stereoPhaseMeasurementConfiguration
        End If

        ' Definitions
        Dim settingsCfg As New StereoPhaseMeasurementConfiguration()
        With settingsCfg
            .averagingEnabled = StereoPhaseSettings.TableRow(5)(1).Enabled
            .averagingNumber = StereoPhaseSettings.TableRow(5)(2).Text
            .limitCheckingEnabled = StereoPhaseSettings.TableRow(6)(1).Enabled
        End With
        Return settingsCfg

    End Function

    ''' <summary>
    ''' The single phase limit comes from column 2 of row 10 and is stored in the field named limit.
    ''' </summary>
    Private Function ReadStereoPhaseLimits() As StereoPhaseMeasurementLimits

        If StereoPhaseLimitCfg Is Nothing Then
            Return mMeasurementConfiguration.stereoPhaseMeasurementLimits
        End If

        ' Definitions
        Dim limitsCfg As New StereoPhaseMeasurementLimits()
        With limitsCfg
            .limit = StereoPhaseLimitCfg.TableRow(10)(2).Text
        End With
        Return limitsCfg

    End Function

    ''' <summary>
    ''' Delay time comes from row 38. The reference and calibration file names are taken from the
    ''' form fields mPesqRefFileName and mPesqCalFileName, not from any table cell.
    ''' </summary>
    Private Function ReadPesqSettings() As PesqMeasurementConfiguration

        If PesqSettings Is Nothing Then
            Return mMeasurementConfiguration.pesqMeasurementConfiguration
        End If

        ' Definitions
        Dim settingsCfg As New PesqMeasurementConfiguration()
        With settingsCfg
            .delayTime = PesqSettings.TableRow(38)(2).Text
            .averagingEnabled = PesqSettings.TableRow(5)(1).Enabled
            .averagingNumber = PesqSettings.TableRow(5)(2).Text
            .limitCheckingEnabled = PesqSettings.TableRow(6)(1).Enabled
            .referenceFilename = mPesqRefFileName
            .calibrationFilename = mPesqCalFileName
        End With
        Return settingsCfg

    End Function


    ''' <summary>
    ''' The limit target comes from the units held in column 1 of row 39, and the lower limit from
    ''' the text in column 1 of row 40.
    ''' </summary>
    Private Function ReadPesqLimits() As PesqMeasurementLimits

        If PesqLimitCfg Is Nothing Then
            Return mMeasurementConfiguration.pesqMeasurementLimits
        End If

        ' Definitions
        Dim limitsCfg As New PesqMeasurementLimits()
        With limitsCfg
            .target = CType(PesqLimitCfg.TableRow(39)(1).Units, PesqLimitCheckTarget)
            .lowerLimit = PesqLimitCfg.TableRow(40)(1).Text
        End With
        Return limitsCfg

    End Function

End Class
