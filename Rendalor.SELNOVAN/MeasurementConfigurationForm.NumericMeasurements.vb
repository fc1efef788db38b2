' Builds the settings and limits tables for the THD+N, THD, SINAD, stereo phase, stereo separation
' and PESQ measurement tabs of the measurement configuration form. Each Create function returns a
' SettingsTable whose rows pair a label with controls seeded from fields of the shared
' mMeasurementConfiguration object. The unit and target combo handlers write the new choice into
' that same object, converting the stored THD limit text between percent and dB where needed. They
' then clear LimitsTab and pass a freshly created limits table to AddLimitsTable. Each handler
' must update the configuration before that rebuild, because the Create function reads the
' configuration to seed its controls and pick its unit label.
Imports System.Resources
Imports Rendalor.SELNOVAN.UIControls
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase
Imports SelnovanServer = Rendalor.SELNOVAN.MT8855x
Imports Rendalor.SELNOVAN.UIControls.Tables

Partial Class MeasurementConfigurationForm
    Inherits System.Windows.Forms.Form

#Region "Form Constants"
#End Region

#Region "Form Members"
#End Region

#Region "THD+N measurement UI"
    ' limits tab

    ' table of measurement setup possibilities

#Region "THDpN Settings"
    ''' <summary>
    ''' Creates the child controls contained within the THD+N measurement setting configuration tab
    ''' </summary>
    ''' <remarks></remarks>
    Private Function CreateTHDplusNSettings() As SettingsTable
        ' Measurement settings table
        Dim configurationTable As SettingsTable
        Dim measurementSettingsTable As TableRow
        Dim ResultUnitsCombo As ComboBox
        Dim unitsOptList As Dictionary(Of System.Enum, String)

        ' The four headings set the column order that every row below follows: label, enable
        ' checkbox, value, units.
        configurationTable = New SettingsTable("Setting Parameters", "Enable", "Value", "Units")

        configurationTable.ForeColor = Drawing.Color.Black

        ' The display strings matter beyond looks, because the units handler tells the units apart
        ' by comparing the combo text against "DB".
        unitsOptList = New Dictionary(Of System.Enum, String)
        unitsOptList.Add(SelnovanServer.TestSet.MT8855.ThdMeasurementResultUnits.dB, "dB")
        unitsOptList.Add(SelnovanServer.TestSet.MT8855.ThdMeasurementResultUnits.percentage, "%")

        ResultUnitsCombo = New ComboBox()
        measurementSettingsTable = New TableRow(9)
        measurementSettingsTable.Add(New TableCell(New Label, "Result Units"))
        ' Nothing fills the Enable and Value columns with no control, so the units combo still
        ' lands under the Units heading.
        measurementSettingsTable.Add(Nothing)
        measurementSettingsTable.Add(Nothing)
        measurementSettingsTable.Add(New TableCell(ResultUnitsCombo, mMeasurementConfiguration.thdPlusNMeasurementConfiguration.resultUnits, unitsOptList))
        configurationTable.AddRow(measurementSettingsTable)

        ' The handler is attached only after the TableCell has been built, so nothing the cell
        ' constructor does to the combo's selection reaches THDpNUnitsChangedEventHandler.
        AddHandler ResultUnitsCombo.SelectedIndexChanged, AddressOf THDpNUnitsChangedEventHandler

        measurementSettingsTable = New TableRow(5)
        measurementSettingsTable.Add(New TableCell(New Label, mMeasurementAveragingSettingDescriptionText))
        ' The averaging row puts its on/off checkbox in the Enable column and the averaging count
        ' textbox in the Value column.
        measurementSettingsTable.Add(New TableCell(New CheckBox, mMeasurementConfiguration.thdPlusNMeasurementConfiguration.averagingEnabled))
        measurementSettingsTable.Add(New TableCell(New TextBox, mMeasurementConfiguration.thdPlusNMeasurementConfiguration.averagingNumber))
        measurementSettingsTable.Add(Nothing)
        configurationTable.AddRow(measurementSettingsTable)

        measurementSettingsTable = New TableRow(6)
        ' Limit checking has only an on/off state, so its Value and Units columns stay empty.
        measurementSettingsTable.Add(New TableCell(New Label, mMeasurementLimitCheckingEnabledSettingDescriptionText))
        measurementSettingsTable.Add(New TableCell(New CheckBox, mMeasurementConfiguration.thdPlusNMeasurementConfiguration.limitCheckingEnabled))
        measurementSettingsTable.Add(Nothing)
        measurementSettingsTable.Add(Nothing)
        configurationTable.AddRow(measurementSettingsTable)

        Return configurationTable
    End Function

    ''' <summary>
    ''' Runs when the THD+N result units combo changes. It converts the stored upper limit text into
    ''' the newly chosen unit, saves the unit, and rebuilds the limits tab so the limit textbox and
    ''' its unit label match.
    ''' </summary>
    Private Sub THDpNUnitsChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim CONST_DECIMAL_PLACES As String = "{0:F3}"
        Dim CONST_DECIMAL_PLACES_DB As String = "{0:F1}" 'db is exactly one level smaller
        Dim Units As SelnovanServer.TestSet.MT8855.ThdMeasurementResultUnits
        ' The match ignores case, and any text other than "dB", including empty text, is treated
        ' as percentage.
        If DirectCast(sender, ComboBox).Text.ToUpper = "DB" Then
            Units = SelnovanServer.TestSet.MT8855.ThdMeasurementResultUnits.dB
        Else
            Units = SelnovanServer.TestSet.MT8855.ThdMeasurementResultUnits.percentage
        End If
        Dim upperLimit As Double 'current values
        Dim precisionvalue As Double
        Dim truncatedvalue As String
        ' Reselecting the unit that is already stored does nothing. This keeps a repeated
        ' selection event from converting an already converted limit a second time.
        If (mMeasurementConfiguration.thdPlusNMeasurementConfiguration.resultUnits <> Units) Then
            ' Double.TryParse reads the raw text the limit box writes on each keystroke, in the
            ' current culture. Non-numeric or empty text is left as it is and only the units change.
            If Double.TryParse(mMeasurementConfiguration.thdPlusNMeasurementLimits.upperLimit, upperLimit) Then
                If Units = SelnovanServer.TestSet.MT8855.ThdMeasurementResultUnits.dB Then
                    'originally percent, converting to "dB"
                    precisionvalue = (20.0 * Math.Log10((upperLimit / 100.0)))
                    truncatedvalue = String.Format(CONST_DECIMAL_PLACES_DB, precisionvalue)
                    mMeasurementConfiguration.thdPlusNMeasurementLimits.upperLimit = truncatedvalue 'save into config
                Else
                    'originally in "dB", converting to "%"
                    precisionvalue = (100.0 * ((Math.Pow(10.0, (upperLimit / 20.0)))))
                    ' dB to percent is 100·10^(d/20). For example, -40 gives "1.000", and -30.5
                    ' gives 2.985. A 3 % limit switched to dB and back therefore comes back as
                    ' 2.985, because the dB text keeps only one decimal place.
                    truncatedvalue = String.Format(CONST_DECIMAL_PLACES, precisionvalue)
                    mMeasurementConfiguration.thdPlusNMeasurementLimits.upperLimit = truncatedvalue 'save into config
                End If
            End If
            ' The unit is saved before the rebuild because CreateTHDplusNLimits reads both
            ' resultUnits and upperLimit to seed its textbox and choose its unit label.
            mMeasurementConfiguration.thdPlusNMeasurementConfiguration.resultUnits = Units
            ' Clearing the tab removes the old limit textbox together with its TextChanged
            ' handler, so only the new table stays on screen.
            LimitsTab.Controls.Clear()
            ' The new table is kept in THDplusNLimitCfg so that field points at the table
            ' currently shown.
            THDplusNLimitCfg = CreateTHDplusNLimits()
            AddLimitsTable(THDplusNLimitCfg)
        End If
    End Sub
#End Region

#Region "THD Settings"
    ' table of measurement limit possibilities

    ''' <summary>
    ''' Creates the child controls contained within the THD measurement setting configuration tab
    ''' </summary>
    ''' <remarks></remarks>
    Private Function CreateTHDSettings() As SettingsTable

        ' Measurement settings table
        Dim configurationTable As SettingsTable
        ' Builds the THD settings tab with rows for harmonic selection, number of harmonics,
        ' display units, averaging and limit checking.
        Dim measurementSettingsTable As TableRow
        ' Combo box to hold the THD harmonic selection options
        Dim thdHarmonicSelectionCombo As ComboBox
        Dim thdHarmonicSelections As Dictionary(Of System.Enum, String)
        Dim numberOfHarmonicsTextBox As TextBox
        Dim ResultUnitsCombo As ComboBox
        Dim unitsOptList As Dictionary(Of System.Enum, String)

        configurationTable = New SettingsTable("Setting Parameters", "Enable", "Value", "Units")

        configurationTable.ForeColor = Drawing.Color.Black

        ' populate the harmonic selection options
        thdHarmonicSelectionCombo = New ComboBox
        ' The harmonic selection dictionary holds one entry, userSet. HarmonicSelectionChanged is
        ' attached to this combo.
        thdHarmonicSelections = New Dictionary(Of System.Enum, String)
        thdHarmonicSelections.Add(SelnovanServer.TestSet.MT8855.ThdMeasurementHarmonicSelection.userSet, mThdMeasurementUserSetHarmonicSelectionText)
        measurementSettingsTable = New TableRow(12)
        measurementSettingsTable.Add(New TableCell(New Label, mThdMeasurementHarmonicSelectionSettingDescriptionText))
        measurementSettingsTable.Add(Nothing)
        measurementSettingsTable.Add(New TableCell(thdHarmonicSelectionCombo, mMeasurementConfiguration.thdMeasurementConfiguration.harmonicSelection, thdHarmonicSelections))
        measurementSettingsTable.Add(Nothing)
        configurationTable.AddRow(measurementSettingsTable)

        AddHandler thdHarmonicSelectionCombo.SelectedIndexChanged, AddressOf HarmonicSelectionChanged


        ' add the number of harmonics
        numberOfHarmonicsTextBox = New TextBox
        ' The harmonics count textbox is enabled or disabled once here, based on the stored
        ' selection. When the selection is allHarmonics the count box is greyed out.
        If (mMeasurementConfiguration.thdMeasurementConfiguration.harmonicSelection = SelnovanServer.TestSet.MT8855.ThdMeasurementHarmonicSelection.allHarmonics) Then
            numberOfHarmonicsTextBox.Enabled = False
        Else
            numberOfHarmonicsTextBox.Enabled = True
        End If
        measurementSettingsTable = New TableRow(13)
        measurementSettingsTable.Add(New TableCell(New Label, mThdMeasurementNumberOfHarmonicsSettingDescriptionText))
        measurementSettingsTable.Add(Nothing)
        measurementSettingsTable.Add(New TableCell(numberOfHarmonicsTextBox, mMeasurementConfiguration.thdMeasurementConfiguration.numberOfHarmonics))
        measurementSettingsTable.Add(Nothing)
        configurationTable.AddRow(measurementSettingsTable)

        ' This units row matches the THD+N one, but its combo writes through
        ' THDUnitsChangedEventHandler to the THD fields.
        ResultUnitsCombo = New ComboBox()
        unitsOptList = New Dictionary(Of System.Enum, String)
        unitsOptList.Add(SelnovanServer.TestSet.MT8855.ThdMeasurementResultUnits.dB, "dB")
        unitsOptList.Add(SelnovanServer.TestSet.MT8855.ThdMeasurementResultUnits.percentage, "%")
        measurementSettingsTable = New TableRow(9)
        measurementSettingsTable.Add(New TableCell(New Label, mMeasurementDisplayUnitsSettingDescriptionText))
        measurementSettingsTable.Add(Nothing)
        measurementSettingsTable.Add(Nothing)
        measurementSettingsTable.Add(New TableCell(ResultUnitsCombo, mMeasurementConfiguration.thdMeasurementConfiguration.resultUnits, unitsOptList))
        configurationTable.AddRow(measurementSettingsTable)

        AddHandler ResultUnitsCombo.SelectedIndexChanged, AddressOf THDUnitsChangedEventHandler


        measurementSettingsTable = New TableRow(5)
        measurementSettingsTable.Add(New TableCell(New Label, mMeasurementAveragingSettingDescriptionText))
        measurementSettingsTable.Add(New TableCell(New CheckBox, mMeasurementConfiguration.thdMeasurementConfiguration.averagingEnabled))
        measurementSettingsTable.Add(New TableCell(New TextBox, mMeasurementConfiguration.thdMeasurementConfiguration.averagingNumber))
        measurementSettingsTable.Add(Nothing)
        configurationTable.AddRow(measurementSettingsTable)

        measurementSettingsTable = New TableRow(6)
        measurementSettingsTable.Add(New TableCell(New Label, mMeasurementLimitCheckingEnabledSettingDescriptionText))
        measurementSettingsTable.Add(New TableCell(New CheckBox, mMeasurementConfiguration.thdMeasurementConfiguration.limitCheckingEnabled))
        measurementSettingsTable.Add(Nothing)
        measurementSettingsTable.Add(Nothing)
        configurationTable.AddRow(measurementSettingsTable)

        Return configurationTable

    End Function

    ''' <summary>
    ''' Runs when the THD result units combo changes. It uses the same conversion as the THD+N
    ''' handler but reads and writes thdMeasurementConfiguration and thdMeasurementLimits, then
    ''' rebuilds the THD limits table.
    ''' </summary>
    Private Sub THDUnitsChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim CONST_DECIMAL_PLACES As String = "{0:F3}"
        Dim CONST_DECIMAL_PLACES_DB As String = "{0:F1}" 'db is exactly one level smaller

        Dim Units As SelnovanServer.TestSet.MT8855.ThdMeasurementResultUnits
        If DirectCast(sender, ComboBox).Text.ToUpper = "DB" Then
            Units = SelnovanServer.TestSet.MT8855.ThdMeasurementResultUnits.dB
        Else
            Units = SelnovanServer.TestSet.MT8855.ThdMeasurementResultUnits.percentage
        End If

        Dim upperLimit As Double 'current values
        Dim precisionvalue As Double
        Dim truncatedvalue As String

        ' A selection equal to the stored unit is ignored, so the limit text is never converted
        ' twice for a single change.
        If (mMeasurementConfiguration.thdMeasurementConfiguration.resultUnits <> Units) Then

            ' Non-numeric limit text is left as it is and only the units change.
            If Double.TryParse(mMeasurementConfiguration.thdMeasurementLimits.upperLimit, upperLimit) Then
                If Units = SelnovanServer.TestSet.MT8855.ThdMeasurementResultUnits.dB Then
                    'originally percent, converting to "dB"
                    precisionvalue = (20.0 * Math.Log10((upperLimit / 100.0)))
                    ' For example, a 10 % limit gives 20·log10(0.1), which is stored as "-20.0".
                    ' Converting back gives 100·10^(-1), which is stored as "10.000".
                    truncatedvalue = String.Format(CONST_DECIMAL_PLACES_DB, precisionvalue)
                    mMeasurementConfiguration.thdMeasurementLimits.upperLimit = truncatedvalue 'save into config
                Else
                    'originally in "dB", converting to "%"
                    precisionvalue = (100.0 * ((Math.Pow(10.0, (upperLimit / 20.0)))))
                    truncatedvalue = String.Format(CONST_DECIMAL_PLACES, precisionvalue)
                    mMeasurementConfiguration.thdMeasurementLimits.upperLimit = truncatedvalue 'save into config
                End If
            End If
            ' The unit must be stored before CreateTHDLimits runs, because that function picks the
            ' "dB" or "%" label from it.
            mMeasurementConfiguration.thdMeasurementConfiguration.resultUnits = Units
            LimitsTab.Controls.Clear()
            THDLimitCfg = CreateTHDLimits()
            AddLimitsTable(THDLimitCfg)
        End If

    End Sub
#End Region


#Region "THDplusN Limits"
    ''' <summary>
    ''' Builds the THD+N limits table with one upper limit row. Its value column is seeded from
    ''' thdPlusNMeasurementLimits.upperLimit, and its units label follows the stored result units.
    ''' </summary>
    Private Function CreateTHDplusNLimits() As SettingsTable
        Dim limitCfg As SettingsTable
        Dim limitTblRow As TableRow
        Dim limitTxtBox As TextBox

        limitCfg = New SettingsTable("Limit Parameters", mMeasurementLimitLowerValueColumnDefaultText, mMeasurementLimitUpperValueColumnDefaultText, "Units")
        limitCfg.ForeColor = Drawing.Color.Black

        limitTxtBox = New TextBox
        limitTblRow = New TableRow(10)
        limitTblRow.Add(New TableCell(New Label, mMeasurementUpperLimitDescriptionText))
        limitTblRow.Add(Nothing)
        limitTblRow.Add(New TableCell(limitTxtBox, mMeasurementConfiguration.thdPlusNMeasurementLimits.upperLimit))
        ' Only dB is tested explicitly. Any other stored unit is labelled "%".
        If mMeasurementConfiguration.thdPlusNMeasurementConfiguration.resultUnits = SelnovanServer.TestSet.MT8855.ThdMeasurementResultUnits.dB Then
            limitTblRow.Add(New TableCell(New Label, "dB"))
        Else
            limitTblRow.Add(New TableCell(New Label, "%"))
        End If
        limitCfg.AddRow(limitTblRow)


        ' TextChanged is attached after the cell is built, so the seeded text does not loop back
        ' through THDplusNLimitChangedEvent.
        AddHandler limitTxtBox.TextChanged, AddressOf THDplusNLimitChangedEvent

        Return limitCfg
    End Function

    Private Sub THDplusNLimitChangedEvent(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The raw textbox text is stored on every keystroke, whether or not it is a number.
        ' THDpNUnitsChangedEventHandler later parses it with Double.TryParse.
        mMeasurementConfiguration.thdPlusNMeasurementLimits.upperLimit = DirectCast(sender, TextBox).Text
    End Sub

#End Region

#End Region


#Region "THD Measurement Limits"

    ''' <summary>
    ''' Builds the single-row THD upper limit table. It mirrors CreateTHDplusNLimits but is bound to
    ''' thdMeasurementLimits and to the THD result units.
    ''' </summary>
    Private Function CreateTHDLimits() As SettingsTable

        ' Measurement limits table
        Dim limitCfg As SettingsTable
        Dim limitTblRow As TableRow
        Dim limitTxtBox As TextBox

        limitCfg = New SettingsTable("Limit Parameters", mMeasurementLimitLowerValueColumnDefaultText, mMeasurementLimitUpperValueColumnDefaultText, "Units")

        limitCfg.ForeColor = Drawing.Color.Black

        limitTxtBox = New TextBox
        limitTblRow = New TableRow(10)
        limitTblRow.Add(New TableCell(New Label, mMeasurementUpperLimitDescriptionText))
        limitTblRow.Add(Nothing)
        limitTblRow.Add(New TableCell(limitTxtBox, mMeasurementConfiguration.thdMeasurementLimits.upperLimit))
        If mMeasurementConfiguration.thdMeasurementConfiguration.resultUnits = SelnovanServer.TestSet.MT8855.ThdMeasurementResultUnits.dB Then
            limitTblRow.Add(New TableCell(New Label, "dB"))
        Else
            limitTblRow.Add(New TableCell(New Label, "%"))
        End If
        limitCfg.AddRow(limitTblRow)


        AddHandler limitTxtBox.TextChanged, AddressOf THDLimitChangedEvent
        Return limitCfg

    End Function

    Private Sub THDLimitChangedEvent(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Copies the text unchanged into the THD upper limit. THDUnitsChangedEventHandler reads
        ' this value when the units switch.
        mMeasurementConfiguration.thdMeasurementLimits.upperLimit = DirectCast(sender, TextBox).Text
    End Sub

#End Region

#Region "SINAD Measurement UI"

    ''' <summary>
    ''' The SINAD settings have only the averaging and limit checking rows, with no units choice.
    ''' </summary>
    Private Function CreateSINADSettings() As SettingsTable
        ' Measurement settings table
        Dim sinadSetupTable As SettingsTable
        Dim sinadSettings As TableRow

        sinadSetupTable = New SettingsTable("Setting Parameters", "Enable", "Value", "Units")

        sinadSetupTable.ForeColor = Drawing.Color.Black

        sinadSettings = New TableRow(5)
        sinadSettings.Add(New TableCell(New Label, mMeasurementAveragingSettingDescriptionText))
        sinadSettings.Add(New TableCell(New CheckBox, mMeasurementConfiguration.sinadMeasurementConfiguration.averagingEnabled))
        sinadSettings.Add(New TableCell(New TextBox, mMeasurementConfiguration.sinadMeasurementConfiguration.averagingNumber))
        sinadSettings.Add(Nothing)
        sinadSetupTable.AddRow(sinadSettings)

        sinadSettings = New TableRow(6)
        sinadSettings.Add(New TableCell(New Label, mMeasurementLimitCheckingEnabledSettingDescriptionText))
        sinadSettings.Add(New TableCell(New CheckBox, mMeasurementConfiguration.sinadMeasurementConfiguration.limitCheckingEnabled))
        sinadSettings.Add(Nothing)
        sinadSettings.Add(Nothing)
        sinadSetupTable.AddRow(sinadSettings)

        Return sinadSetupTable

    End Function

#End Region

#Region "SINAD Measurement Limits"

    ''' <summary>
    ''' Builds the SINAD limits table. It has one lower limit row with a fixed "dB" label, and no
    ''' TextChanged handler is attached here.
    ''' </summary>
    Private Function CreateSINADLimits() As SettingsTable

        ' Measurement limits table
        Dim sinadLimitTable As SettingsTable

        Dim sinadLimits As TableRow
        sinadLimitTable = New SettingsTable("Limit Parameters", mMeasurementLimitLowerValueColumnDefaultText, mMeasurementLimitUpperValueColumnDefaultText, "Units")

        sinadLimitTable.ForeColor = Drawing.Color.Black

        sinadLimits = New TableRow(11)
        sinadLimits.Add(New TableCell(New Label, mMeasurementLowerLimitDescriptionText))
        ' The lower limit sits in the second column, under the lower value heading, and the third
        ' column is left empty.
        sinadLimits.Add(New TableCell(New TextBox, mMeasurementConfiguration.sinadMeasurementLimits.lowerLimit))
        sinadLimits.Add(Nothing)
        sinadLimits.Add(New TableCell(New Label, "dB"))
        sinadLimitTable.AddRow(sinadLimits)

        Return sinadLimitTable
    End Function

#End Region

#Region "Stereo Phase Difference settings"

    ''' <summary>
    ''' The stereo phase settings use the same averaging and limit checking rows as the other
    ''' measurements, bound to stereoPhaseMeasurementConfiguration.
    ''' </summary>
    Private Function CreateStereoPhaseSettings() As SettingsTable

        ' Stereo Phase Difference measurement setup table
        Dim stereoPhaseSetupTable As SettingsTable
        Dim stereoPhaseSettings As TableRow
        stereoPhaseSetupTable = New SettingsTable("Setting Parameters", "Enable", "Value", "Units")

        stereoPhaseSetupTable.ForeColor = Drawing.Color.Black

        stereoPhaseSettings = New TableRow(5)
        stereoPhaseSettings.Add(New TableCell(New Label, mMeasurementAveragingSettingDescriptionText))
        stereoPhaseSettings.Add(New TableCell(New CheckBox, mMeasurementConfiguration.stereoPhaseMeasurementConfiguration.averagingEnabled))
        stereoPhaseSettings.Add(New TableCell(New TextBox, mMeasurementConfiguration.stereoPhaseMeasurementConfiguration.averagingNumber))
        stereoPhaseSettings.Add(Nothing)
        stereoPhaseSetupTable.AddRow(stereoPhaseSettings)


        stereoPhaseSettings = New TableRow(6)
        stereoPhaseSettings.Add(New TableCell(New Label, mMeasurementLimitCheckingEnabledSettingDescriptionText))
        stereoPhaseSettings.Add(New TableCell(New CheckBox, mMeasurementConfiguration.stereoPhaseMeasurementConfiguration.limitCheckingEnabled))
        stereoPhaseSettings.Add(Nothing)
        stereoPhaseSettings.Add(Nothing)
        stereoPhaseSetupTable.AddRow(stereoPhaseSettings)

        Return stereoPhaseSetupTable
    End Function

#End Region

#Region "Stereo Phase Difference limit settings"

    Private Function CreateStereoPhaseLimits() As SettingsTable

        ' Stereo Phase Difference measurement limit settings table
        Dim stereoPhaseLimitTable As SettingsTable
        Dim stereoPhaseLimits As TableRow

        ' Both byte codes are turned into text by CharacterToString. degreesCharacterCode goes
        ' into the value column heading and degreesCelcius into the units label.
        Dim degreesCelcius As Byte = 176
        Dim degreesCharacterCode As Byte = 177

        stereoPhaseLimitTable = New SettingsTable("Limit Parameters", "", "Limit (" + CharacterToString(degreesCharacterCode) + ")", "Units")
        stereoPhaseLimitTable.ForeColor = Drawing.Color.Black

        stereoPhaseLimits = New TableRow(10)
        stereoPhaseLimits.Add(New TableCell(New Label, "Measurement Limit"))
        stereoPhaseLimits.Add(Nothing)
        ' The stereo phase limit is a single value bound to stereoPhaseMeasurementLimits.limit,
        ' not a lower and upper pair.
        stereoPhaseLimits.Add(New TableCell(New TextBox, mMeasurementConfiguration.stereoPhaseMeasurementLimits.limit))
        stereoPhaseLimits.Add(New TableCell(New Label, CharacterToString(degreesCelcius)))
        stereoPhaseLimitTable.AddRow(stereoPhaseLimits)

        Return stereoPhaseLimitTable

    End Function

#End Region

#Region "Stereo Separation settings"
    ''' <summary>
    ''' Builds the stereo separation settings with a measured channel row ahead of the usual
    ''' averaging and limit checking rows.
    ''' </summary>
    Private Function CreateStereoSepSettings() As SettingsTable

        Dim stereoSepSetupTable As SettingsTable
        Dim stereoSepSettingsRow As TableRow

        stereoSepSetupTable = New SettingsTable("Setting Parameters", "Enable", "Value", "Units")
        stereoSepSetupTable.ForeColor = Drawing.Color.Black

        stereoSepSettingsRow = New TableRow(14)
        stereoSepSettingsRow.Add(New TableCell(New Label, mStereoSeparationMeasurementChannelSettingDescriptionText))
        stereoSepSettingsRow.Add(Nothing)
        ' The measured channel combo is given Nothing as its option dictionary, unlike the units
        ' and harmonic combos, and no change handler is attached to it.
        stereoSepSettingsRow.Add(New TableCell(New ComboBox, mMeasurementConfiguration.stereoSeparationMeasurementConfiguration.measuredChannel, Nothing))
        stereoSepSettingsRow.Add(Nothing)
        stereoSepSetupTable.AddRow(stereoSepSettingsRow)

        stereoSepSettingsRow = New TableRow(5)
        stereoSepSettingsRow.Add(New TableCell(New Label, mMeasurementAveragingSettingDescriptionText))
        stereoSepSettingsRow.Add(New TableCell(New CheckBox, mMeasurementConfiguration.stereoSeparationMeasurementConfiguration.averagingEnabled))
        stereoSepSettingsRow.Add(New TableCell(New TextBox, mMeasurementConfiguration.stereoSeparationMeasurementConfiguration.averagingNumber))
        stereoSepSettingsRow.Add(Nothing)
        stereoSepSetupTable.AddRow(stereoSepSettingsRow)

        stereoSepSettingsRow = New TableRow(6)
        stereoSepSettingsRow.Add(New TableCell(New Label, mMeasurementLimitCheckingEnabledSettingDescriptionText))
        stereoSepSettingsRow.Add(New TableCell(New CheckBox, mMeasurementConfiguration.stereoSeparationMeasurementConfiguration.limitCheckingEnabled))
        stereoSepSettingsRow.Add(Nothing)
        stereoSepSettingsRow.Add(Nothing)
        stereoSepSetupTable.AddRow(stereoSepSettingsRow)

        Return stereoSepSetupTable

    End Function

#End Region

#Region "Stereo Separation measurement limit settings"
    ''' <summary>
    ''' Builds the stereo separation limits table. Like the SINAD table, it holds only a lower limit
    ''' with a fixed "dB" label.
    ''' </summary>
    Private Function CreateStereoSepLimits() As SettingsTable

        ' Measurement limits table
        Dim stereoSepLimitTable As SettingsTable
        Dim stereoSepLimits As TableRow

        stereoSepLimitTable = New SettingsTable("Limit Parameters", mMeasurementLimitLowerValueColumnDefaultText, mMeasurementLimitUpperValueColumnDefaultText, "Units")

        stereoSepLimitTable.ForeColor = Drawing.Color.Black


        stereoSepLimits = New TableRow(11)
        stereoSepLimits.Add(New TableCell(New Label, mMeasurementLowerLimitDescriptionText))
        stereoSepLimits.Add(New TableCell(New TextBox, mMeasurementConfiguration.stereoSeparationMeasurementLimits.lowerLimit))
        stereoSepLimits.Add(Nothing)
        stereoSepLimits.Add(New TableCell(New Label, "dB"))
        stereoSepLimitTable.AddRow(stereoSepLimits)

        Return stereoSepLimitTable

    End Function
#End Region

#Region "Pesq/Polqa Measurement Setup Controls"
    ''' <summary>
    ''' Builds the PESQ settings table. The first row holds the delay time in seconds, followed by
    ''' the usual averaging and limit checking rows.
    ''' </summary>
    Private Function CreatePesqSettings() As SettingsTable
        Dim pesqSetupTable As SettingsTable
        Dim pesqSetupRow As TableRow
        ' PESQ measurement setup table
        pesqSetupTable = New SettingsTable("Setting Parameters", "Enable", "Value", "Units")

        pesqSetupTable.ForeColor = Drawing.Color.Black
        pesqSetupRow = New TableRow(38)
        pesqSetupRow.Add(New TableCell(New Label, "Delay Time"))
        pesqSetupRow.Add(Nothing)
        pesqSetupRow.Add(New TableCell(New TextBox, mMeasurementConfiguration.pesqMeasurementConfiguration.delayTime))
        pesqSetupRow.Add(New TableCell(New Label, "s"))
        pesqSetupTable.AddRow(pesqSetupRow)


        pesqSetupRow = New TableRow(5)
        pesqSetupRow.Add(New TableCell(New Label, mMeasurementAveragingSettingDescriptionText))
        pesqSetupRow.Add(New TableCell(New CheckBox, mMeasurementConfiguration.pesqMeasurementConfiguration.averagingEnabled))
        pesqSetupRow.Add(New TableCell(New TextBox, mMeasurementConfiguration.pesqMeasurementConfiguration.averagingNumber))
        pesqSetupRow.Add(Nothing)
        pesqSetupTable.AddRow(pesqSetupRow)


        pesqSetupRow = New TableRow(6)
        pesqSetupRow.Add(New TableCell(New Label, mMeasurementLimitCheckingEnabledSettingDescriptionText))
        pesqSetupRow.Add(New TableCell(New CheckBox, mMeasurementConfiguration.pesqMeasurementConfiguration.limitCheckingEnabled))
        pesqSetupRow.Add(Nothing)
        pesqSetupRow.Add(Nothing)
        pesqSetupTable.AddRow(pesqSetupRow)

        Return pesqSetupTable
    End Function
#End Region

#Region "PESQ Measurement Limits"

    ' table of measurement setup possibilities

    Private Sub PesqLimitsTargetChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Runs when the PESQ limit target combo changes. It maps the combo text to pesq or mos and
        ' rebuilds the limits table when the target changes.
        Dim target As SelnovanServer.TestSet.MT8855.PesqLimitCheckTarget

        ' The match ignores case. Any text other than "PESQ", including empty text, selects mos.
        If DirectCast(sender, ComboBox).Text.ToUpper = "PESQ" Then
            target = SelnovanServer.TestSet.MT8855.PesqLimitCheckTarget.pesq
        Else
            target = SelnovanServer.TestSet.MT8855.PesqLimitCheckTarget.mos
        End If
        ' When the target has changed, the whole limits table, including this combo, is replaced
        ' by a new one seeded from the updated target. Reselecting the same target leaves the
        ' table in place.
        If (mMeasurementConfiguration.pesqMeasurementLimits.target <> target) Then
            mMeasurementConfiguration.pesqMeasurementLimits.target = target
            LimitsTab.Controls.Clear()
            PesqLimitCfg = CreatePesqLimits()
            AddLimitsTable(PesqLimitCfg)
        End If

    End Sub

    ''' <summary>
    ''' Builds the PESQ limits table. It has a target combo row followed by a lower limit row, both
    ''' bound to pesqMeasurementLimits.
    ''' </summary>
    Private Function CreatePesqLimits() As SettingsTable
        Dim limitCfg As SettingsTable
        Dim limitTblRow As TableRow
        Dim targetCombo As ComboBox
        Dim targetList As Dictionary(Of System.Enum, String)

        limitCfg = New SettingsTable("Limit Parameters", mMeasurementLimitLowerValueColumnDefaultText, mMeasurementLimitUpperValueColumnDefaultText, "Units")
        limitCfg.ForeColor = Drawing.Color.Black

        targetCombo = New ComboBox

        targetList = New Dictionary(Of System.Enum, String)
        targetList.Add(SelnovanServer.TestSet.MT8855.PesqLimitCheckTarget.pesq, "PESQ")
        ' The display texts "PESQ" and "MOS" must stay in step with the "PESQ" comparison in
        ' PesqLimitsTargetChangedEventHandler.
        targetList.Add(SelnovanServer.TestSet.MT8855.PesqLimitCheckTarget.mos, "MOS")

        limitTblRow = New TableRow(39)
        limitTblRow.Add(New TableCell(New Label, "Target"))
        limitTblRow.Add(New TableCell(targetCombo, mMeasurementConfiguration.pesqMeasurementLimits.target, targetList))
        limitTblRow.Add(Nothing)
        limitTblRow.Add(Nothing)
        limitCfg.AddRow(limitTblRow)
        ' The handler is attached after the cell is built, so seeding the combo with the stored
        ' target cannot start a rebuild.
        AddHandler targetCombo.SelectedIndexChanged, AddressOf PesqLimitsTargetChangedEventHandler
        ' populate the common limit controls
        limitTblRow = New TableRow(40)
        ' The lower limit row reuses the lower value column heading text as its label.
        limitTblRow.Add(New TableCell(New Label, mMeasurementLimitLowerValueColumnDefaultText))
        limitTblRow.Add(New TableCell(New TextBox, mMeasurementConfiguration.pesqMeasurementLimits.lowerLimit))
        limitTblRow.Add(Nothing)
        limitTblRow.Add(Nothing)
        limitCfg.AddRow(limitTblRow)

        Return limitCfg
    End Function
#End Region

End Class
