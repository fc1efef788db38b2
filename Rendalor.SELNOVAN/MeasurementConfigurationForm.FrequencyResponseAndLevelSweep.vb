' Builds the settings tables shown for the frequency response and THD+N vs level measurements.
' Each Create method makes a SettingsTable, adds TableRows whose cells are seeded from
' mMeasurementConfiguration, and returns the table to its caller. Rows keep a fixed column layout,
' with Nothing filling any column that has no control, so LeaveJustdBr can find a limit row's
' units combo at index 3. The frequency list builder also sets FreqResponseValid. The sweep type
' combo is wired to ChangeFrequencyResponseSweptType.
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase
Imports Rendalor.SELNOVAN.MT8855x.TestSet
Imports Rendalor.SELNOVAN.UIControls.Tables

Partial Public Class MeasurementConfigurationForm
    Inherits Form

#Region "Display Text Constants"
    ' Most of these constants are used in more than one place, and this ensures that if they change, all their uses
    ' are consistent with the change.

#End Region

    ''' <summary>
    ''' Builds the Common Parameters table for frequency response, with columns for label, enable
    ''' checkbox, value and units. Every row gets exactly four Add calls, with Nothing where a
    ''' column has no control, so each cell keeps the index of its column header in every row.
    ''' </summary>
    Private Function CreateFreqResponseCommonSettings() As SettingsTable
        Dim commonSettings As TableRow
        Dim commonSettingsTable As SettingsTable
        commonSettingsTable = New SettingsTable("Common Parameters", "Enable", "Value", "Units")
        commonSettingsTable.ForeColor = Color.Black
        ' Some TableRow numbers repeat across the tables for rows of the same kind. 15 is used
        ' here and for the THD+N frequency row, and 5 is used for both averaging rows.
        commonSettings = New TableRow(15)
        commonSettings.Add(New TableCell(New Label, "Reference Frequency"))
        commonSettings.Add(Nothing)  ' Note that this field has no enable checkbox.
        commonSettings.Add(New TableCell(New TextBox, mMeasurementConfiguration.frequencyResponseMeasurementConfiguration.referenceFrequency))
        commonSettings.Add(New TableCell(New ComboBox, mMeasurementConfiguration.frequencyResponseMeasurementConfiguration.referenceFrequencyUnits, Nothing))
        commonSettingsTable.AddRow(commonSettings)

        ' Uses the shared averaging label text, which the THD+N table's averaging row shows as
        ' well.
        commonSettings = New TableRow(5)
        commonSettings.Add(New TableCell(New Label, mMeasurementAveragingSettingDescriptionText))
        commonSettings.Add(New TableCell(New CheckBox, mMeasurementConfiguration.frequencyResponseMeasurementConfiguration.averagingEnabled))
        commonSettings.Add(New TableCell(New TextBox, mMeasurementConfiguration.frequencyResponseMeasurementConfiguration.averagingNumber))
        commonSettings.Add(Nothing)  ' Note that this field has no value units.
        commonSettingsTable.AddRow(commonSettings)

        commonSettings = New TableRow(6)
        ' Limit checking fills only the enable column; the value and units columns are padded with
        ' Nothing.
        commonSettings.Add(New TableCell(New Label, mMeasurementLimitCheckingEnabledSettingDescriptionText))
        commonSettings.Add(New TableCell(New CheckBox, mMeasurementConfiguration.frequencyResponseMeasurementConfiguration.limitCheckingEnabled))
        commonSettings.Add(Nothing)  ' Note that this field has no value field.
        commonSettings.Add(Nothing)  ' Note that this field has no value units.
        commonSettingsTable.AddRow(commonSettings)

        ' The combo is kept in a local, not created inline in the TableCell call, so a handler can
        ' be attached to it once the cell has been built.
        Dim sweepTypeComboBox As ComboBox
        sweepTypeComboBox = New ComboBox
        commonSettings = New TableRow(17)
        commonSettings.Add(New TableCell(New Label, mFrequencyResponseMeasurementSweepTypeSettingDescriptionText))
        commonSettings.Add(Nothing)
        commonSettings.Add(New TableCell(sweepTypeComboBox, mMeasurementConfiguration.frequencyResponseMeasurementConfiguration.sweepType, Nothing))
        commonSettings.Add(Nothing)
        commonSettingsTable.AddRow(commonSettings)
        ' The handler is attached after the TableCell has been constructed. Any
        ' SelectedIndexChanged raised while the cell sets up the combo therefore never reaches
        ' ChangeFrequencyResponseSweptType; only later selection changes do.
        AddHandler sweepTypeComboBox.SelectedIndexChanged, AddressOf ChangeFrequencyResponseSweptType
        Return commonSettingsTable
    End Function

    ''' <summary>
    ''' Builds the frequency list table from the stored frequencyList and sets FreqResponseValid to
    ''' record which branch was taken. It has three columns (label, value, units), not four. Of the
    ''' tables built here, only this one turns on AutoScroll and RowSelectable. Its row count
    ''' follows the list length, while every other table has a fixed set of rows.
    ''' </summary>
    Private Function CreateFreqResponseListSettings() As SettingsTable
        Dim listSettings As TableRow
        Dim listSettingsTable As SettingsTable
        listSettingsTable = New SettingsTable(mFrequencyResponseMeasurementFrequencyListSettingDescriptionText, "Value", "Units")
        listSettingsTable.ForeColor = Color.Black
        listSettingsTable.AutoScroll = True
        listSettingsTable.RowSelectable = True

        ' Only Nothing is tested. When no list is stored, one blank row is shown with empty value
        ' text and kHz units, and FreqResponseValid is False. A list of three points gives three
        ' rows and True. A list that exists but holds no points gives no rows at all and still
        ' sets FreqResponseValid to True.
        If mMeasurementConfiguration.frequencyResponseMeasurementConfiguration.frequencyList Is Nothing Then

            ' Uses 18, the same number as each filled list row below, so the blank row and filled
            ' rows match.
            listSettings = New TableRow(18)
            listSettings.Add(New TableCell(New Label, ""))
            listSettings.Add(New TableCell(New TextBox, ""))
            listSettings.Add(New TableCell(New ComboBox, MeasurementFrequencyUnits.kHz, Nothing))
            listSettingsTable.AddRow(listSettings)
            FreqResponseValid = False
        Else
            ' Each point supplies its own frequency and units. The label column stays empty text,
            ' so list rows are told apart only by their position in the table.
            For Each setting As FrequencyResponseMeasurementFrequencyPoint In mMeasurementConfiguration.frequencyResponseMeasurementConfiguration.frequencyList
                listSettings = New TableRow(18)
                listSettings.Add(New TableCell(New Label, ""))
                listSettings.Add(New TableCell(New TextBox, setting.frequency))
                listSettings.Add(New TableCell(New ComboBox, setting.frequencyUnits, Nothing))

                listSettingsTable.AddRow(listSettings)
            Next
            FreqResponseValid = True
        End If

        Return listSettingsTable


    End Function

    ''' <summary>
    ''' Builds the Swept Parameters table: frequency scale, start and stop frequency, and step
    ''' count. None of its rows has an enable control, so the second column is always Nothing. The
    ''' start, stop and steps rows use 19, 20 and 21, the same numbers as the start level, stop
    ''' level and steps rows of the THD+N table.
    ''' </summary>
    Private Function CreateFreqResponseSweptSettings() As SettingsTable
        Dim sweptSettings As TableRow
        Dim sweptSettingsTable As SettingsTable
        sweptSettingsTable = New SettingsTable("Swept Parameters", "Enable", "Value", "Units")
        sweptSettingsTable.ForeColor = Color.Black
        sweptSettings = New TableRow(22)
        sweptSettings.Add(New TableCell(New Label, mFrequencyResponseMeasurementScaleSettingDescriptionText))
        sweptSettings.Add(Nothing)
        sweptSettings.Add(New TableCell(New ComboBox, mMeasurementConfiguration.frequencyResponseMeasurementConfiguration.frequencyScale, Nothing))
        sweptSettings.Add(Nothing)
        sweptSettingsTable.AddRow(sweptSettings)
        sweptSettings = New TableRow(19)
        sweptSettings.Add(New TableCell(New Label, "Start Frequency"))
        sweptSettings.Add(Nothing)
        sweptSettings.Add(New TableCell(New TextBox, mMeasurementConfiguration.frequencyResponseMeasurementConfiguration.startFrequency))
        sweptSettings.Add(New TableCell(New ComboBox, mMeasurementConfiguration.frequencyResponseMeasurementConfiguration.startFrequencyUnits, Nothing))
        sweptSettingsTable.AddRow(sweptSettings)
        sweptSettings = New TableRow(20)
        sweptSettings.Add(New TableCell(New Label, "Stop Frequency"))
        sweptSettings.Add(Nothing)
        sweptSettings.Add(New TableCell(New TextBox, mMeasurementConfiguration.frequencyResponseMeasurementConfiguration.stopFrequency))
        sweptSettings.Add(New TableCell(New ComboBox, mMeasurementConfiguration.frequencyResponseMeasurementConfiguration.stopFrequencyUnits, Nothing))
        sweptSettingsTable.AddRow(sweptSettings)
        sweptSettings = New TableRow(21)
        ' The step count has no units cell, so the fourth column is Nothing.
        sweptSettings.Add(New TableCell(New Label, "Number of Steps"))
        sweptSettings.Add(Nothing)
        sweptSettings.Add(New TableCell(New TextBox, mMeasurementConfiguration.frequencyResponseMeasurementConfiguration.numberOfFrequencySteps))
        sweptSettings.Add(Nothing)
        sweptSettingsTable.AddRow(sweptSettings)

        Return sweptSettingsTable
    End Function
    ''' <summary>
    ''' Builds the limit table for three segments. Its columns are label, start value, stop value
    ''' and units, with headers taken from the start and stop column text fields. Each segment adds
    ''' four rows in this order: upper frequency, upper limit, lower frequency, lower limit. Only
    ''' the two limit rows of a segment pass through LeaveJustdBr; the frequency rows keep their
    ''' units list as the cell built it.
    ''' </summary>
    Private Function CreateFreqResponseLimits() As SettingsTable
        Dim limitSettingsTable As SettingsTable

        limitSettingsTable = New SettingsTable("Limit Parameters", mFrequencyResponseMeasurementLimitStartValueColumnText, mFrequencyResponseMeasurementLimitStopValueColumnText, "Units")
        limitSettingsTable.ForeColor = Color.Black

        Dim seg1Limits As TableRow
        ' Row numbers follow base = 23 + 4 × (segment − 1). Upper frequency gets the base, lower
        ' frequency base + 1, upper limit base + 2 and lower limit base + 3. For segment 2 the
        ' base is 27, so rows are added as 27, 29, 28, 30, not in numeric order.
        seg1Limits = New TableRow(23)
        seg1Limits.Add(New TableCell(New Label, mFrequencyResponseMeasurementUpperSegment1FrequencyDescriptionText))
        seg1Limits.Add(New TableCell(New TextBox, mMeasurementConfiguration.frequencyResponseMeasurementLimits.upperSegment1StartFrequency))
        seg1Limits.Add(New TableCell(New TextBox, mMeasurementConfiguration.frequencyResponseMeasurementLimits.upperSegment1StopFrequency))
        seg1Limits.Add(New TableCell(New ComboBox, mMeasurementConfiguration.frequencyResponseMeasurementLimits.upperSegment1FrequencyUnits, Nothing))
        limitSettingsTable.AddRow(seg1Limits)
        seg1Limits = New TableRow(25)
        seg1Limits.Add(New TableCell(New Label, mFrequencyResponseMeasurementUpperSegment1LimitDescriptionText))
        seg1Limits.Add(New TableCell(New TextBox, mMeasurementConfiguration.frequencyResponseMeasurementLimits.upperSegment1StartLimit))
        seg1Limits.Add(New TableCell(New TextBox, mMeasurementConfiguration.frequencyResponseMeasurementLimits.upperSegment1StopLimit))
        seg1Limits.Add(New TableCell(New ComboBox, mMeasurementConfiguration.frequencyResponseMeasurementLimits.upperSegment1LimitUnits, Nothing))
        ' This must come after the units cell is added, because LeaveJustdBr reads the row's
        ' fourth cell, index 3.
        LeaveJustdBr(seg1Limits)
        limitSettingsTable.AddRow(seg1Limits)


        seg1Limits = New TableRow(24)
        seg1Limits.Add(New TableCell(New Label, mFrequencyResponseMeasurementLowerSegment1FrequencyDescriptionText))
        seg1Limits.Add(New TableCell(New TextBox, mMeasurementConfiguration.frequencyResponseMeasurementLimits.lowerSegment1StartFrequency))
        seg1Limits.Add(New TableCell(New TextBox, mMeasurementConfiguration.frequencyResponseMeasurementLimits.lowerSegment1StopFrequency))
        seg1Limits.Add(New TableCell(New ComboBox, mMeasurementConfiguration.frequencyResponseMeasurementLimits.lowerSegment1FrequencyUnits, Nothing))
        limitSettingsTable.AddRow(seg1Limits)
        seg1Limits = New TableRow(26)
        seg1Limits.Add(New TableCell(New Label, mFrequencyResponseMeasurementLowerSegment1LimitDescriptionText))
        seg1Limits.Add(New TableCell(New TextBox, mMeasurementConfiguration.frequencyResponseMeasurementLimits.lowerSegment1StartLimit))
        seg1Limits.Add(New TableCell(New TextBox, mMeasurementConfiguration.frequencyResponseMeasurementLimits.lowerSegment1StopLimit))
        seg1Limits.Add(New TableCell(New ComboBox, mMeasurementConfiguration.frequencyResponseMeasurementLimits.lowerSegment1LimitUnits, Nothing))
        LeaveJustdBr(seg1Limits)
        limitSettingsTable.AddRow(seg1Limits)

        ' Segment 2 repeats segment 1's pattern with its own limit fields and base 27, giving rows
        ' 27 to 30.
        Dim seg2Limits As TableRow
        seg2Limits = New TableRow(27)
        seg2Limits.Add(New TableCell(New Label, mFrequencyResponseMeasurementUpperSegment2FrequencyDescriptionText))
        seg2Limits.Add(New TableCell(New TextBox, mMeasurementConfiguration.frequencyResponseMeasurementLimits.upperSegment2StartFrequency))
        seg2Limits.Add(New TableCell(New TextBox, mMeasurementConfiguration.frequencyResponseMeasurementLimits.upperSegment2StopFrequency))
        seg2Limits.Add(New TableCell(New ComboBox, mMeasurementConfiguration.frequencyResponseMeasurementLimits.upperSegment2FrequencyUnits, Nothing))
        limitSettingsTable.AddRow(seg2Limits)
        seg2Limits = New TableRow(29)
        seg2Limits.Add(New TableCell(New Label, mFrequencyResponseMeasurementUpperSegment2LimitDescriptionText))
        seg2Limits.Add(New TableCell(New TextBox, mMeasurementConfiguration.frequencyResponseMeasurementLimits.upperSegment2StartLimit))
        seg2Limits.Add(New TableCell(New TextBox, mMeasurementConfiguration.frequencyResponseMeasurementLimits.upperSegment2StopLimit))
        seg2Limits.Add(New TableCell(New ComboBox, mMeasurementConfiguration.frequencyResponseMeasurementLimits.upperSegment2LimitUnits, Nothing))
        LeaveJustdBr(seg2Limits)
        limitSettingsTable.AddRow(seg2Limits)


        seg2Limits = New TableRow(28)
        seg2Limits.Add(New TableCell(New Label, mFrequencyResponseMeasurementLowerSegment2FrequencyDescriptionText))
        seg2Limits.Add(New TableCell(New TextBox, mMeasurementConfiguration.frequencyResponseMeasurementLimits.lowerSegment2StartFrequency))
        seg2Limits.Add(New TableCell(New TextBox, mMeasurementConfiguration.frequencyResponseMeasurementLimits.lowerSegment2StopFrequency))
        seg2Limits.Add(New TableCell(New ComboBox, mMeasurementConfiguration.frequencyResponseMeasurementLimits.lowerSegment2FrequencyUnits, Nothing))
        limitSettingsTable.AddRow(seg2Limits)
        seg2Limits = New TableRow(30)
        seg2Limits.Add(New TableCell(New Label, mFrequencyResponseMeasurementLowerSegment2LimitDescriptionText))
        seg2Limits.Add(New TableCell(New TextBox, mMeasurementConfiguration.frequencyResponseMeasurementLimits.lowerSegment2StartLimit))
        seg2Limits.Add(New TableCell(New TextBox, mMeasurementConfiguration.frequencyResponseMeasurementLimits.lowerSegment2StopLimit))
        seg2Limits.Add(New TableCell(New ComboBox, mMeasurementConfiguration.frequencyResponseMeasurementLimits.lowerSegment2LimitUnits, Nothing))
        LeaveJustdBr(seg2Limits)
        limitSettingsTable.AddRow(seg2Limits)

        ' Segment 3 uses base 31, giving rows 31 to 34, the last numbers used in this table.
        Dim seg3Limits As TableRow
        seg3Limits = New TableRow(31)
        seg3Limits.Add(New TableCell(New Label, mFrequencyResponseMeasurementUpperSegment3FrequencyDescriptionText))
        seg3Limits.Add(New TableCell(New TextBox, mMeasurementConfiguration.frequencyResponseMeasurementLimits.upperSegment3StartFrequency))
        seg3Limits.Add(New TableCell(New TextBox, mMeasurementConfiguration.frequencyResponseMeasurementLimits.upperSegment3StopFrequency))
        seg3Limits.Add(New TableCell(New ComboBox, mMeasurementConfiguration.frequencyResponseMeasurementLimits.upperSegment3FrequencyUnits, Nothing))
        limitSettingsTable.AddRow(seg3Limits)
        seg3Limits = New TableRow(33)
        seg3Limits.Add(New TableCell(New Label, mFrequencyResponseMeasurementUpperSegment3LimitDescriptionText))
        seg3Limits.Add(New TableCell(New TextBox, mMeasurementConfiguration.frequencyResponseMeasurementLimits.upperSegment3StartLimit))
        seg3Limits.Add(New TableCell(New TextBox, mMeasurementConfiguration.frequencyResponseMeasurementLimits.upperSegment3StopLimit))
        seg3Limits.Add(New TableCell(New ComboBox, mMeasurementConfiguration.frequencyResponseMeasurementLimits.upperSegment3LimitUnits, Nothing))
        LeaveJustdBr(seg3Limits)
        limitSettingsTable.AddRow(seg3Limits)


        seg3Limits = New TableRow(32)
        seg3Limits.Add(New TableCell(New Label, mFrequencyResponseMeasurementLowerSegment3FrequencyDescriptionText))
        seg3Limits.Add(New TableCell(New TextBox, mMeasurementConfiguration.frequencyResponseMeasurementLimits.lowerSegment3StartFrequency))
        seg3Limits.Add(New TableCell(New TextBox, mMeasurementConfiguration.frequencyResponseMeasurementLimits.lowerSegment3StopFrequency))
        seg3Limits.Add(New TableCell(New ComboBox, mMeasurementConfiguration.frequencyResponseMeasurementLimits.lowerSegment3FrequencyUnits, Nothing))
        limitSettingsTable.AddRow(seg3Limits)
        seg3Limits = New TableRow(34)
        seg3Limits.Add(New TableCell(New Label, mFrequencyResponseMeasurementLowerSegment3LimitDescriptionText))
        seg3Limits.Add(New TableCell(New TextBox, mMeasurementConfiguration.frequencyResponseMeasurementLimits.lowerSegment3StartLimit))
        seg3Limits.Add(New TableCell(New TextBox, mMeasurementConfiguration.frequencyResponseMeasurementLimits.lowerSegment3StopLimit))
        seg3Limits.Add(New TableCell(New ComboBox, mMeasurementConfiguration.frequencyResponseMeasurementLimits.lowerSegment3LimitUnits, Nothing))
        LeaveJustdBr(seg3Limits)
        limitSettingsTable.AddRow(seg3Limits)

        Return limitSettingsTable

    End Function
    ''' <summary>
    ''' Removes the dBFS, milliVolts and Volts entries from the units combo of a limit row. The row
    ''' must already hold four cells with a ComboBox cell at index 3; the Nothing padding elsewhere
    ''' keeps units at that index. Items are matched against the enum names as text, so only items
    ''' equal to those strings are removed. Items.Remove leaves the list unchanged when an item is
    ''' absent, so a second call on the same row changes nothing.
    ''' </summary>
    Private Sub LeaveJustdBr(ByVal rowInfo As TableRow)
        rowInfo(3).ComboBox.Items.Remove(MeasurementLevelUnits.dBFS.ToString())
        rowInfo(3).ComboBox.Items.Remove(MeasurementLevelUnits.milliVolts.ToString())
        rowInfo(3).ComboBox.Items.Remove(MeasurementLevelUnits.Volts.ToString())
    End Sub

    ''' <summary>
    ''' Builds the THD+N vs level Setting Parameters table: test frequency, start and stop level,
    ''' step count, result display units and averaging. All rows use the same four-column layout as
    ''' the frequency response tables.
    ''' </summary>
    Private Function CreateTHDpNvsLevelSettings() As SettingsTable
        ' Detect whether the stimulus is Bluetooth or not and set the units for the start and stop level accordingly
        Dim unitsOptions As New Dictionary(Of [Enum], String)
        ' The level units depend on the stimulus type. The listed units are left out of the combo:
        ' a Bluetooth stimulus drops dBr, milliVolts and Volts, and any other stimulus drops dBr
        ' and dBFS.
        If mMeasurementConfiguration.thdPlusNvsLevelMeasurementConfiguration.stimulusIsBluetooth = True Then
            unitsOptions.Add(MeasurementLevelUnits.dBr, Nothing)
            unitsOptions.Add(MeasurementLevelUnits.milliVolts, Nothing)
            unitsOptions.Add(MeasurementLevelUnits.Volts, Nothing)
        Else
            unitsOptions.Add(MeasurementLevelUnits.dBr, Nothing)
            unitsOptions.Add(MeasurementLevelUnits.dBFS, Nothing)
        End If
        ' Both level cells are given the same unitsOptions, so start and stop always offer the
        ' same units. The set is chosen once, when the table is built; a later change to
        ' stimulusIsBluetooth does not alter these combos until the table is created again. dBr is
        ' left out in either case.
        Dim startLevelUnits As New TableCell(New ComboBox, mMeasurementConfiguration.thdPlusNvsLevelMeasurementConfiguration.startLevelUnits, unitsOptions)
        ' Both unit cells are built before the table and placed later as the fourth cell of the
        ' start and stop level rows.
        Dim stopLevelUnits As New TableCell(New ComboBox, mMeasurementConfiguration.thdPlusNvsLevelMeasurementConfiguration.stopLevelUnits, unitsOptions)
        Dim settingsDefinition As TableRow
        Dim settingsTable As SettingsTable

        settingsTable = New SettingsTable("Setting Parameters", "Enable", "Value", "Units")
        settingsTable.ForeColor = Color.Black
        settingsDefinition = New TableRow(15)
        settingsDefinition.Add(New TableCell(New Label, mMeasurementFrequencySettingDescriptionText))
        settingsDefinition.Add(Nothing)  ' Note that this field has no enable checkbox.
        settingsDefinition.Add(New TableCell(New TextBox, mMeasurementConfiguration.thdPlusNvsLevelMeasurementConfiguration.frequency))
        settingsDefinition.Add(New TableCell(New ComboBox, mMeasurementConfiguration.thdPlusNvsLevelMeasurementConfiguration.frequencyUnits, Nothing))
        settingsTable.AddRow(settingsDefinition)

        ' The start level, stop level and steps rows use 19, 20 and 21, the same numbers as the
        ' frequency response swept table's start, stop and steps rows.
        settingsDefinition = New TableRow(19)
        settingsDefinition.Add(New TableCell(New Label, mThdPlusNvsLevelMeasurementStartLevelSettingDescriptionText))
        settingsDefinition.Add(Nothing)  ' Note that this field has no enable checkbox.
        settingsDefinition.Add(New TableCell(New TextBox, mMeasurementConfiguration.thdPlusNvsLevelMeasurementConfiguration.startLevel))
        settingsDefinition.Add(startLevelUnits)
        settingsTable.AddRow(settingsDefinition)
        settingsDefinition = New TableRow(20)
        settingsDefinition.Add(New TableCell(New Label, mThdPlusNvsLevelMeasurementStopLevelSettingDescriptionText))
        settingsDefinition.Add(Nothing)  ' Note that this field has no enable checkbox.
        settingsDefinition.Add(New TableCell(New TextBox, mMeasurementConfiguration.thdPlusNvsLevelMeasurementConfiguration.stopLevel))
        settingsDefinition.Add(stopLevelUnits)
        settingsTable.AddRow(settingsDefinition)

        settingsDefinition = New TableRow(21)
        settingsDefinition.Add(New TableCell(New Label, "Number of Steps"))
        settingsDefinition.Add(Nothing)  ' Note that this field has no enable checkbox.
        settingsDefinition.Add(New TableCell(New TextBox, mMeasurementConfiguration.thdPlusNvsLevelMeasurementConfiguration.numberOfLevelSteps))
        settingsDefinition.Add(Nothing)  ' Note that this field has no value units.
        settingsTable.AddRow(settingsDefinition)

        ' Unlike the level units, each result unit here is paired with display text: dB with "dB"
        ' and percent with "%".
        Dim resultUnitsOptions As New Dictionary(Of [Enum], String)
        resultUnitsOptions.Add(MT8855.ThdMeasurementResultUnits.dB, "dB")
        resultUnitsOptions.Add(MT8855.ThdMeasurementResultUnits.percent, "%")
        ' The result units combo has Nothing in both the enable and value columns, so it sits
        ' under the Units header at index 3.
        settingsDefinition = New TableRow(9)
        settingsDefinition.Add(New TableCell(New Label, mMeasurementDisplayUnitsSettingDescriptionText))
        settingsDefinition.Add(Nothing)
        settingsDefinition.Add(Nothing)
        settingsDefinition.Add(New TableCell(New ComboBox, mMeasurementConfiguration.thdPlusNvsLevelMeasurementConfiguration.resultUnits, resultUnitsOptions))
        settingsTable.AddRow(settingsDefinition)

        settingsDefinition = New TableRow(5)
        ' Same label and cell layout as the frequency response averaging row, but seeded from the
        ' THD+N averaging fields.
        settingsDefinition.Add(New TableCell(New Label, mMeasurementAveragingSettingDescriptionText))
        settingsDefinition.Add(New TableCell(New CheckBox, mMeasurementConfiguration.thdPlusNvsLevelMeasurementConfiguration.averagingEnabled))
        settingsDefinition.Add(New TableCell(New TextBox, mMeasurementConfiguration.thdPlusNvsLevelMeasurementConfiguration.averagingNumber))
        ' Note that this field has no value units.
        settingsDefinition.Add(Nothing)
        settingsTable.AddRow(settingsDefinition)
        Return settingsTable

    End Function

End Class
