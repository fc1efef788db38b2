' Handles selecting a measurement in the numeric and graphical measurement tables of the
' configuration form. Before switching, the configuration read from the controls is raised through
' OnMeasurementConfigurationUpdated for validation, and if validation fails the earlier row is put
' back. Once it passes, the settings and limits tabs are filled from settings tables that are
' built on first use and kept in form fields, so values typed into them persist across selections.
' Extra controls are laid out beneath the settings table for PESQ file selection and for the
' frequency response sweep types, and CompactPath shortens long file paths to fit beside the PESQ
' buttons. measType, numericSelected and graphicSelected hold the current selection as zero-based
' indices and change only after validation has passed.
#Region "Options"

#End Region

#Region "Imports"

Imports System.Configuration
Imports System.IO
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio
Imports Rendalor.SELNOVAN.MT8855x.TestSet.MT8855
Imports Rendalor.SELNOVAN.UIControls.Tables
Imports System.Text
Imports System.Runtime.InteropServices

#End Region

Partial Public Class MeasurementConfigurationForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Row selection handler shared by both measurement tables; sender says which table was
    ''' clicked. Row arrives one-based, so it is shifted to match the zero-based indices kept in
    ''' numericSelected and graphicSelected and used by the NumericMeasurements and
    ''' GraphicMeasurements cases. A sender that is neither table reaches the exception further
    ''' down.
    ''' </summary>
    Private Sub ConfigSelected(ByVal sender As Object, ByVal row As Int32)

        ' Nothing gives False here, so validation is raised only when a branch below sets it.
        ' Clicking the row that is already active in the active table skips validation and just
        ' rebuilds the tabs.
        Dim sendConfigRow As Boolean = Nothing
        Dim settingsId As MeasurementValidationSettingsId = Nothing

        'Compensate row offset
        row += -1

        ' The settings id always comes from the row being left, not the row clicked. Switching
        ' from graphical to numeric validates the graphical row at graphicSelected, and moving
        ' from numeric row 1 to row 3 validates row 1.
        If (sender Is NumericTable) Then
            'If Current measurement type chaged then update measurement config
            If (measType <> MeasurementTypes.Numerical) Then

                sendConfigRow = True
                settingsId = GraphicTable.ConfigRows(graphicSelected).SettingsId

            ElseIf (numericSelected <> row) Then

                sendConfigRow = True
                settingsId = NumericTable.ConfigRows(numericSelected).SettingsId

            End If

        ElseIf (sender Is GraphicTable) Then
            'If Current measurement type chaged then update measurement config
            If (measType <> MeasurementTypes.Graphical) Then

                sendConfigRow = True
                settingsId = NumericTable.ConfigRows(numericSelected).SettingsId

            ElseIf (graphicSelected <> row) Then

                sendConfigRow = True
                settingsId = GraphicTable.ConfigRows(graphicSelected).SettingsId


            End If
        End If

        If (sendConfigRow = True) Then

            ' ReadConfiguration gives the values now in the controls. Comparing its THD and THD+N
            ' result units with mMeasurementConfiguration tells the listener whether those units
            ' changed, and both flags travel with the settings id in the event args.
            Dim config As UserInterfaceBase.MeasurementConfiguration = ReadConfiguration()
            Dim thdUnitsChanged As Boolean = mMeasurementConfiguration.thdMeasurementConfiguration.resultUnits <> config.thdMeasurementConfiguration.resultUnits
            Dim thdPlusNUnitsChanged As Boolean = mMeasurementConfiguration.thdPlusNMeasurementConfiguration.resultUnits <> config.thdPlusNMeasurementConfiguration.resultUnits
            Dim measArgs As New MeasurementConfigurationUpdatedEventArgs(config, True, settingsId, thdUnitsChanged, thdPlusNUnitsChanged)
            OnMeasurementConfigurationUpdated(measArgs)

            ' A listener sets ValidationFailed to veto the change. SelectRow takes a one-based
            ' row, hence the +1. If the click came from the other table, that table is deselected
            ' first so only the previous selection stays highlighted. Exit Sub leaves the tabs and
            ' the selection fields as they were.
            If (measArgs.ValidationFailed = True) Then

                'Set back main table to previous row

                If (measType = MeasurementTypes.Numerical) Then

                    If (sender Is GraphicTable) Then 'Change table that was previously selected
                        GraphicTable.DeSelectRow()
                    End If

                    NumericTable.SelectRow(numericSelected + 1)

                Else

                    If (sender Is NumericTable) Then 'Change table that was previously selected
                        NumericTable.DeSelectRow()
                    End If

                    GraphicTable.SelectRow(graphicSelected + 1)

                End If

                Exit Sub

            End If
        End If

        ClearSettingsLimitsTables()

        Dim selectedLimits As SettingsTable = Nothing
        Dim selectedSettings As SettingsTable = Nothing

        Dim selectedName As String

        ' The other table is deselected so that only one row is highlighted across both tables.
        ' measType and the selection index are written only here, after validation has passed.
        If (sender Is NumericTable) Then   'A Numeric Table Row selected

            If (GraphicTable IsNot Nothing) Then
                GraphicTable.DeSelectRow()
            End If

            'Set Type
            measType = MeasurementTypes.Numerical

            numericSelected = row

            'Create correct settings table
            selectedName = NumericTable.SelectedConfigRow.Text

            ' Each numeric measurement has both a settings table and a limits table. Both are
            ' built on first selection and stored in fields, so later selections reuse the same
            ' controls with whatever the user entered. A row index matching no case leaves both as
            ' Nothing, which shows no settings table and puts the no-limit-checking label on the
            ' Limits tab.
            Select Case numericSelected
                Case NumericMeasurements.LevelMeas
                    If (LevelSettings Is Nothing) Then
                        LevelSettings = CreateLevelSettings()
                    End If

                    If (LevelLimitCfg Is Nothing) Then
                        LevelLimitCfg = CreateLevelLimits()
                    End If

                    selectedSettings = LevelSettings
                    selectedLimits = LevelLimitCfg
                Case NumericMeasurements.THDPlusN
                    If (THDplusNSettings Is Nothing) Then
                        THDplusNSettings = CreateTHDplusNSettings()
                    End If

                    If (THDplusNLimitCfg Is Nothing) Then
                        THDplusNLimitCfg = CreateTHDplusNLimits()
                    End If

                    selectedSettings = THDplusNSettings
                    selectedLimits = THDplusNLimitCfg
                Case NumericMeasurements.THD
                    If (THDSettings Is Nothing) Then
                        THDSettings = CreateTHDSettings()
                    End If

                    If (THDLimitCfg Is Nothing) Then
                        THDLimitCfg = CreateTHDLimits()
                    End If

                    selectedSettings = THDSettings
                    selectedLimits = THDLimitCfg
                Case NumericMeasurements.SINAD
                    If (SINADSettings Is Nothing) Then
                        SINADSettings = CreateSINADSettings()
                    End If

                    If (SINADLimitCfg Is Nothing) Then
                        SINADLimitCfg = CreateSINADLimits()
                    End If

                    selectedSettings = SINADSettings
                    selectedLimits = SINADLimitCfg
                Case NumericMeasurements.StereoSeparation
                    If (StereoSepSettings Is Nothing) Then
                        StereoSepSettings = CreateStereoSepSettings()
                    End If

                    If (StereoSepLimitCfg Is Nothing) Then
                        StereoSepLimitCfg = CreateStereoSepLimits()
                    End If

                    selectedSettings = StereoSepSettings
                    selectedLimits = StereoSepLimitCfg
                Case NumericMeasurements.StereoPhase
                    If (StereoPhaseSettings Is Nothing) Then
                        StereoPhaseSettings = CreateStereoPhaseSettings()
                    End If

                    If (StereoPhaseLimitCfg Is Nothing) Then
                        StereoPhaseLimitCfg = CreateStereoPhaseLimits()
                    End If

                    selectedSettings = StereoPhaseSettings
                    selectedLimits = StereoPhaseLimitCfg
                Case NumericMeasurements.PESQ
                    If (PesqSettings Is Nothing) Then
                        PesqSettings = CreatePesqSettings()
                    End If

                    If (PesqLimitCfg Is Nothing) Then
                        PesqLimitCfg = CreatePesqLimits()
                    End If

                    selectedSettings = PesqSettings
                    selectedLimits = PesqLimitCfg
            End Select

        ElseIf (sender Is GraphicTable) Then    'A Graphic Table Row selected

            If (NumericTable IsNot Nothing) Then
                NumericTable.DeSelectRow()
            End If

            'Set Type
            measType = MeasurementTypes.Graphical

            graphicSelected = row

            'Create correct settings table

            selectedName = GraphicTable.SelectedConfigRow.Text

            ' Among the graphical measurements, only frequency response gets a limits table. The
            ' others leave selectedLimits as Nothing, so the Limits tab shows the label saying
            ' limit checking is not supported.
            Select Case graphicSelected
                Case GraphicMeasurements.FreqResponse
                    If (FreqResponseCommonSettings Is Nothing) Then
                        FreqResponseCommonSettings = CreateFreqResponseCommonSettings()
                    End If

                    selectedSettings = FreqResponseCommonSettings

                    'Create Limit Checking config table if required 
                    If (FreqResponseLimitCfg Is Nothing) Then
                        FreqResponseLimitCfg = CreateFreqResponseLimits()
                    End If

                    selectedLimits = FreqResponseLimitCfg

                Case GraphicMeasurements.THDplusNvsLevel
                    If (THDpNvsLevelSettings Is Nothing) Then
                        THDpNvsLevelSettings = CreateTHDpNvsLevelSettings()
                    End If

                    selectedSettings = THDpNvsLevelSettings

                Case GraphicMeasurements.THDplusNvsFreq
                    If (THDpNvsFreqSettings Is Nothing) Then
                        THDpNvsFreqSettings = CreateTHDpNvsFreqSettings()
                    End If

                    selectedSettings = THDpNvsFreqSettings

                Case GraphicMeasurements.FFT
                    If (FFTSettings Is Nothing) Then
                        FFTSettings = CreateFftSettings()
                    End If

                    selectedSettings = FFTSettings

            End Select
        Else
            Throw New Exception("Unknown Table sent row selection event")
        End If

        ' The caption is built from the selected row's text, so a row reading THD gives "THD
        ' Measurement Configuration".
        MeasurementConfigurationGroupBox.Text = selectedName & " Measurement Configuration"

        'Add tables 

        If (selectedSettings IsNot Nothing) Then  'A Settings table exists for current measurement

            ' The table sits 10 px from the left and 20 px from the top of the tab. It is 20 px
            ' narrower than the tab, leaving a 10 px margin on each side, and its height is
            ' whatever CalcTableHeight reports for its rows.
            selectedSettings.Location = New Point(10, 20)
            selectedSettings.Size = New Size(SettingsTab.Width - 20, selectedSettings.CalcTableHeight())

            SettingsTab.Controls.Add(selectedSettings)
            selectedSettings.Visible = True

        End If

        ' Reference comparison against the cached PESQ table. The PESQ controls are stacked below
        ' the table with 5 px gaps. With the table at Y=20 and 100 px high, the reference button
        ' is at Y=125, and a 23 px button puts the calibration button at Y=153. Each info label
        ' sits 5 px lower than its button.
        If (selectedSettings Is PesqSettings) Then

            'Create Pesq Settings Control
            Dim fileSelecButtonX As Int32 = 10
            Dim refFileSelecButtonY As Int32 = selectedSettings.Location.Y + selectedSettings.CalcTableHeight() + 5
            Dim calFileSelecButtonY As Int32 = refFileSelecButtonY + PesqRefFileButton.Height + 5
            ' The path labels start 6 px right of the buttons; with a 75 px wide button they are
            ' at X=91.
            Dim labelX As Int32 = fileSelecButtonX + PesqRefFileButton.Width + 6
            Dim refFileLabelY As Int32 = refFileSelecButtonY + 5
            Dim calFileLabelY As Int32 = calFileSelecButtonY + 5
            Dim calInfoGroupY As Int32 = calFileSelecButtonY + PesqCalFileButton.Height + 5
            Dim runCalButtonY As Int32 = calInfoGroupY + PesqCalInfoGroupBox.Height + 5

            PesqRefFileButton.Location = New Point(fileSelecButtonX, refFileSelecButtonY)
            PesqCalFileButton.Location = New Point(fileSelecButtonX, calFileSelecButtonY)
            PesqRefFileInfoLabel.Location = New Point(labelX, refFileLabelY)
            PesqCalFileInfoLabel.Location = New Point(labelX, calFileLabelY)
            PesqCalInfoGroupBox.Location = New Point(fileSelecButtonX, calInfoGroupY)
            RunPesqCalButton.Location = New Point(fileSelecButtonX, runCalButtonY)

            PesqCalInfoGroupBox.Width = selectedSettings.Width

            ' The width left for a path label is the table width minus the label's X. With a 400
            ' px table and labels at X=91, paths are compacted to 309 px.
            mMaxPesqFilePathWidth = selectedSettings.Width - labelX

            'Show file locations (If we don't do it like this the file location may disappear if 
            'you can't fit the next file location in the groupbox and new Pesq Settings are created from scratch)
            'Set Ref Trace File name
            If (mPesqRefFileName Is Nothing) Then
                PesqRefFileInfoLabel.Text = String.Empty
            Else
                ' Full paths stay in mPesqRefFileName and mPesqCalFileName; only the label text is
                ' shortened. It is recomputed on every selection because the available width
                ' follows the settings table width.
                PesqRefFileInfoLabel.Text = CompactPath(mPesqRefFileName, mMaxPesqFilePathWidth)
            End If

            If (mPesqCalFileName Is Nothing) Then
                'Set Calibration File name
                PesqCalFileInfoLabel.Text = String.Empty
            Else
                PesqCalFileInfoLabel.Text = CompactPath(mPesqCalFileName, mMaxPesqFilePathWidth)
            End If

            'Calibration file information
            UpdatePesqCalFileInfo(mPesqCalFileName)

            ' The PESQ controls are shared instances. They are added to the tab whenever PESQ is
            ' shown and hidden when any other measurement is selected.
            SettingsTab.Controls.Add(PesqRefFileButton)
            SettingsTab.Controls.Add(PesqCalFileButton)
            SettingsTab.Controls.Add(PesqRefFileInfoLabel)
            SettingsTab.Controls.Add(PesqCalFileInfoLabel)
            SettingsTab.Controls.Add(PesqCalInfoGroupBox)
            SettingsTab.Controls.Add(RunPesqCalButton)

            'Show Controls
            PesqRefFileButton.Visible = True
            PesqRefFileInfoLabel.Visible = True
            PesqCalFileButton.Visible = True
            PesqCalFileInfoLabel.Visible = True
            PesqCalInfoGroupBox.Visible = True
            RunPesqCalButton.Visible = True

            'Used if we want to change mode and hide supported measurements.
            If (mMode = UserInterfaceBase.MeasurementMode.Continuous) Then
                ' Calibration can only be started in continuous measurement mode. In any other
                ' mode the button is shown but disabled.
                RunPesqCalButton.Enabled = True
            Else
                RunPesqCalButton.Enabled = False
            End If

        Else
            PesqRefFileButton.Visible = False
            PesqRefFileInfoLabel.Visible = False
            PesqCalFileButton.Visible = False
            PesqCalFileInfoLabel.Visible = False
            PesqCalInfoGroupBox.Visible = False
            RunPesqCalButton.Visible = False
        End If

        ' For frequency response, the swept or list sub-table is added below the common table
        ' according to the sweep type currently set. The handler is called directly with Nothing
        ' arguments, which it never reads.
        If (selectedSettings Is FreqResponseCommonSettings) Then
            'Need to update visibility depending on sweep type
            ChangeFrequencyResponseSweptType(Nothing, Nothing)
        End If

        If (selectedLimits IsNot Nothing) Then     'Limit checking is supported for this measurement

            AddLimitsTable(selectedLimits)

        Else        'Limit checking is NOT supported

            ' A new label is created each time a measurement without limits is selected. It uses
            ' 12 point text in the label's default font family at (40, 40).
            Dim label As Label
            label = New Label

            label.Text = "This measurement does not support limit checking."
            label.Font = New Font(label.Font.FontFamily, 12)
            label.Location = New Point(40, 40)
            label.AutoSize = True

            LimitsTab.Controls.Add(label)

        End If

    End Sub

    ''' <summary>
    ''' Returns the path shortened so its drawn width fits maxWidth pixels on SettingsTab, or
    ''' unchanged if it already fits.
    ''' </summary>
    Private Function CompactPath(ByVal path As String, ByVal maxWidth As Int32) As String
        Dim SB As StringBuilder
        SB = New StringBuilder(path)
        ' A Graphics for the tab's window supplies a device context for the Windows
        ' PathCompactPath call, which shortens the StringBuilder's text in place with an ellipsis.
        ' The device context is released in Finally, before the Graphics is disposed, even if the
        ' call throws.
        Using g As Graphics = Graphics.FromHwnd(SettingsTab.Handle)
            Dim hdc As IntPtr = g.GetHdc()
            Try
                PathCompactPath(hdc, SB, maxWidth)
            Finally
                g.ReleaseHdc(hdc)
            End Try
        End Using
        Return SB.ToString()
    End Function

    ''' <summary>
    ''' Places a limits table the same way as a settings table: 10 px side margins, 20 px from the
    ''' top, and the height from CalcTableHeight.
    ''' </summary>
    Private Sub AddLimitsTable(ByVal limits As SettingsTable)

        'Add tables 
        limits.Location = New Point(10, 20)
        limits.Size = New Size(LimitsTab.Width - 20, limits.CalcTableHeight())

        LimitsTab.Controls.Add(limits)
        limits.Visible = True

    End Sub
    ''' <summary>
    ''' Event to set Harmonic expert settings value
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub HarmonicSelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Row 12, column 2 of the THD settings table holds the harmonic selection, with its Units
        ' value holding the enum's integer value. Only the expert selection enables the control in
        ' row 13, column 2, and every other choice disables it. THDSettings must already exist,
        ' and these indices must match the layout CreateTHDSettings builds.
        Dim harmonicSelected As ThdMeasurementHarmonicSelection = CInt(THDSettings.TableRow(12)(2).Units)
        Dim expert12Enable As Boolean

        If (harmonicSelected = ThdMeasurementHarmonicSelection.Harmonic_2Factor_to_LastFifth_Expert) Then
            expert12Enable = True
        Else
            expert12Enable = False
        End If

        THDSettings.TableRow(13)(2).Control.Enabled = expert12Enable

    End Sub

    Private Sub ChangeFrequencyResponseSweptType(ByVal sender As Object, ByVal e As EventArgs)

        ' Takes the first control on the tab as the frequency response common table, so that table
        ' must be added before any other control. All positions below are measured from it.
        Dim Table As SettingsTable = CType(SettingsTab.Controls(0), SettingsTable)

        ' Both sub-tables are removed first so that switching sweep type never leaves the other
        ' one on the tab. Both are then created if missing and kept in fields, which keeps their
        ' values between switches.
        If (SettingsTab.Controls.Contains(FreqResponseSweptSettings)) Then
            SettingsTab.Controls.Remove(FreqResponseSweptSettings)
        End If

        If (SettingsTab.Controls.Contains(FreqResponseListSettings)) Then
            SettingsTab.Controls.Remove(FreqResponseListSettings)
        End If

        ' Row 17, column 2 of the common table holds the sweep type as its enum's integer value.
        Dim SweptType As FrequencyResponseMeasurementSweepType = CInt(FreqResponseCommonSettings.TableRow(17)(2).Units)

        If (FreqResponseSweptSettings Is Nothing) Then
            FreqResponseSweptSettings = CreateFreqResponseSweptSettings()
        End If

        If (FreqResponseListSettings Is Nothing) Then
            FreqResponseListSettings = CreateFreqResponseListSettings()
        End If

        If (SweptType = FrequencyResponseMeasurementSweepType.Swept) Then

            'Add Settings
            FreqResponseSweptSettings.Location = New Point(10, 20 + Table.Height + 20)

            FreqResponseSweptSettings.Size = New Size(SettingsTab.Width - 20, FreqResponseSweptSettings.CalcTableHeight())

            SettingsTab.Controls.Add(FreqResponseSweptSettings)
            FreqResponseSweptSettings.Visible = True

            'No add button
            AddButton.Visible = False
            RemoveButton.Visible = False

        ElseIf (SweptType = FrequencyResponseMeasurementSweepType.List_Interactive OrElse SweptType = FrequencyResponseMeasurementSweepType.List_FromFileUsefulConstantAmplitude_Expert OrElse SweptType = FrequencyResponseMeasurementSweepType.List_FromFileRelativeToPesqReferencTrace_Expert) Then

            'Add Settings
            AddButton.Location = New Point(10, Table.Location.Y + Table.Height + 10)
            RemoveButton.Location = New Point(AddButton.Location.X + AddButton.Size.Width + 10, AddButton.Location.Y)
            FreqResponseListSettings.Location = New Point(10, AddButton.Location.Y + AddButton.Size.Height + 2)

            FreqResponseListSettings.AutoScroll = True

            ' The list table is as wide as the common table less its fixed-width column and 4 px,
            ' plus room for a vertical scroll bar. Its height is the tab height minus the 20 px
            ' top offset, the common table and another 40 px, so a 500 px tab with a 200 px common
            ' table gives 240 px. AutoScroll lets rows beyond that height scroll.
            FreqResponseListSettings.Size = New Size(Table.Width - Table.FixedWidthColumn - 4 + SystemInformation.VerticalScrollBarWidth, SettingsTab.Height - 20 - Table.Height - 40)

            SettingsTab.Controls.Add(FreqResponseListSettings)
            SettingsTab.Controls.Add(AddButton)
            SettingsTab.Controls.Add(RemoveButton)
            FreqResponseListSettings.Visible = True
            AddButton.Visible = True
            RemoveButton.Visible = True

        Else
            'No add button
            AddButton.Visible = False
            RemoveButton.Visible = False
        End If

    End Sub

#Region "Test Type Configuration"

#Region "Measurement Configuration"

    ''' <summary>
    ''' Builds the Level settings table from
    ''' mMeasurementConfiguration.levelMeasurementConfiguration, with label, enable, value and units
    ''' columns. The first TableRow argument is the row's index. Nothing fills any column a row does
    ''' not use so the cells stay aligned. The local variable shadows the LevelSettings field, and
    ''' the caller stores the returned table in that field.
    ''' </summary>
    Private Function CreateLevelSettings() As SettingsTable

        Dim LevelSettings As SettingsTable
        Dim row As TableRow

        ' Maps each mode enum value to the text shown in the mode combo box. The unit combo boxes
        ' below pass Nothing instead of such a map.
        Dim dic As Dictionary(Of [Enum], String) = New Dictionary(Of [Enum], String)

        dic.Add(MultipleFrequencyLevelMeasMode.Sequential, "Sequential")
        dic.Add(MultipleFrequencyLevelMeasMode.MultiTone, "Multitone")

        'Create the settings table
        LevelSettings = New SettingsTable("Setting Parameters", "Enable", "Value", "Units")

        LevelSettings.ForeColor = Color.Black

        'Add Mode
        row = New TableRow(0, Nothing)

        row.Add(New TableCell(New Label, "Measurement Mode"))

        ' The mode row has no enable checkbox and no units, so those columns are Nothing.
        row.Add(Nothing)

        row.Add(New TableCell(New ComboBox, mMeasurementConfiguration.levelMeasurementConfiguration.measurementMode, dic))
        row.Add(Nothing)

        LevelSettings.AddRow(row)

        'Add Frequency 1
        row = New TableRow(1, Nothing)

        row.Add(New TableCell(New Label, "Measured Frequency #1"))

        ' Each measured frequency row pairs an enable checkbox with the frequency text box and a
        ' units combo box. Rows 1 to 4 repeat this pattern for frequency1 to frequency4.
        row.Add(New TableCell(New CheckBox, mMeasurementConfiguration.levelMeasurementConfiguration.frequency1Enabled))

        row.Add(New TableCell(New TextBox, mMeasurementConfiguration.levelMeasurementConfiguration.frequency1))
        row.Add(New TableCell(New ComboBox, mMeasurementConfiguration.levelMeasurementConfiguration.frequency1Units, Nothing))

        LevelSettings.AddRow(row)

        'Add Frequency 2
        row = New TableRow(2, Nothing)

        row.Add(New TableCell(New Label, "Measured Frequency #2"))

        row.Add(New TableCell(New CheckBox, mMeasurementConfiguration.levelMeasurementConfiguration.frequency2Enabled))

        row.Add(New TableCell(New TextBox, mMeasurementConfiguration.levelMeasurementConfiguration.frequency2))
        row.Add(New TableCell(New ComboBox, mMeasurementConfiguration.levelMeasurementConfiguration.frequency2Units, Nothing))

        LevelSettings.AddRow(row)

        'Add Frequency 3
        row = New TableRow(3, Nothing)

        row.Add(New TableCell(New Label, "Measured Frequency #3"))

        row.Add(New TableCell(New CheckBox, mMeasurementConfiguration.levelMeasurementConfiguration.frequency3Enabled))

        row.Add(New TableCell(New TextBox, mMeasurementConfiguration.levelMeasurementConfiguration.frequency3))
        row.Add(New TableCell(New ComboBox, mMeasurementConfiguration.levelMeasurementConfiguration.frequency3Units, Nothing))

        LevelSettings.AddRow(row)

        'Add Frequency 4
        row = New TableRow(4, Nothing)

        row.Add(New TableCell(New Label, "Measured Frequency #4"))

        row.Add(New TableCell(New CheckBox, mMeasurementConfiguration.levelMeasurementConfiguration.frequency4Enabled))

        row.Add(New TableCell(New TextBox, mMeasurementConfiguration.levelMeasurementConfiguration.frequency4))
        row.Add(New TableCell(New ComboBox, mMeasurementConfiguration.levelMeasurementConfiguration.frequency4Units, Nothing))

        LevelSettings.AddRow(row)

        'Add average to the row 
        row = New TableRow(5, Nothing)

        ' The averaging row uses its checkbox to turn averaging on and its text box to hold the
        ' count; it has no units column.
        row.Add(New TableCell(New Label, mMeasurementAveragingSettingDescriptionText))

        row.Add(New TableCell(New CheckBox, mMeasurementConfiguration.levelMeasurementConfiguration.averagingEnabled))

        row.Add(New TableCell(New TextBox, mMeasurementConfiguration.levelMeasurementConfiguration.averagingNumber))

        row.Add(Nothing)

        LevelSettings.AddRow(row)

        'Add limit checking enable
        row = New TableRow(6, Nothing)

        ' The limit checking row has only a label and an enable checkbox.
        row.Add(New TableCell(New Label(), mMeasurementLimitCheckingEnabledSettingDescriptionText))

        row.Add(New TableCell(New CheckBox, mMeasurementConfiguration.levelMeasurementConfiguration.limitCheckingEnabled))

        row.Add(Nothing)

        row.Add(Nothing)

        LevelSettings.AddRow(row)


        Return LevelSettings

    End Function

    ''' <summary>
    ''' Builds the Level limits table, with lower and upper value text boxes and a fixed units label
    ''' in each row. The four measured-frequency rows reuse indices 1 to 4 from the settings table
    ''' and are in dBr.
    ''' </summary>
    Private Function CreateLevelLimits() As SettingsTable

        Dim level As SettingsTable
        Dim row As TableRow

        Dim multipleAnalogueReferenceFrequencyLevelValuesAreSetInLimits As Boolean = False

        level = New SettingsTable("Limit Parameters", mMeasurementLimitLowerValueColumnDefaultText, mMeasurementLimitUpperValueColumnDefaultText, "Units")

        level.ForeColor = Color.Black

        ' Only one reference frequency row is added, chosen from the Bluetooth connection and
        ' profile settings. Row 8 holds Bluetooth-source limits in dBFs and row 7 holds
        ' analogue-source limits in V. The reference row goes first, so it appears above the
        ' measured-frequency rows.
        multipleAnalogueReferenceFrequencyLevelValuesAreSetInLimits = FindReferenceFrequencyLevelValuesToUse(mBluetoothConnectionEnabled, mBluetoothProfileConfiguration)

        'Reference Frequency Limits
        If multipleAnalogueReferenceFrequencyLevelValuesAreSetInLimits Then

            'Reference Frequency Source Bluetooth Limits
            row = New TableRow(8, Nothing)

            row.Add(New TableCell(New Label, "Reference Frequency (Source: Bluetooth)"))

            row.Add(New TableCell(New TextBox, mMeasurementConfiguration.levelMeasurementLimits.referenceFrequencyLowerLimitBluetooth))
            row.Add(New TableCell(New TextBox, mMeasurementConfiguration.levelMeasurementLimits.referenceFrequencyUpperLimitBluetooth))
            row.Add(New TableCell(New Label, "dBFs"))

            level.AddRow(row)

        Else

            'Reference Frequency Source Analogue Limits
            row = New TableRow(7, Nothing)

            row.Add(New TableCell(New Label, "Reference Frequency (Source: Analogue)"))

            row.Add(New TableCell(New TextBox, mMeasurementConfiguration.levelMeasurementLimits.referenceFrequencyLowerLimitAnalogue))
            row.Add(New TableCell(New TextBox, mMeasurementConfiguration.levelMeasurementLimits.referenceFrequencyUpperLimitAnalogue))
            row.Add(New TableCell(New Label, "V"))

            level.AddRow(row)

        End If

        'Add Measured Frequency 1 Limits
        row = New TableRow(1, Nothing)

        row.Add(New TableCell(New Label, "Measured Frequency #1"))

        row.Add(New TableCell(New TextBox, mMeasurementConfiguration.levelMeasurementLimits.frequency1LowerLimit))
        row.Add(New TableCell(New TextBox, mMeasurementConfiguration.levelMeasurementLimits.frequency1UpperLimit))
        row.Add(New TableCell(New Label, "dBr"))

        level.AddRow(row)

        'Add Measured Frequency 2 Limits
        row = New TableRow(2, Nothing)

        row.Add(New TableCell(New Label, "Measured Frequency #2"))

        row.Add(New TableCell(New TextBox, mMeasurementConfiguration.levelMeasurementLimits.frequency2LowerLimit))
        row.Add(New TableCell(New TextBox, mMeasurementConfiguration.levelMeasurementLimits.frequency2UpperLimit))
        row.Add(New TableCell(New Label, "dBr"))

        level.AddRow(row)

        'Add Measured Frequency 3 Limits
        row = New TableRow(3, Nothing)

        row.Add(New TableCell(New Label, "Measured Frequency #3"))

        row.Add(New TableCell(New TextBox, mMeasurementConfiguration.levelMeasurementLimits.frequency3LowerLimit))
        row.Add(New TableCell(New TextBox, mMeasurementConfiguration.levelMeasurementLimits.frequency3UpperLimit))
        row.Add(New TableCell(New Label, "dBr"))

        level.AddRow(row)

        'Add Measured Frequency 4 Limits
        row = New TableRow(4, Nothing)

        row.Add(New TableCell(New Label, "Measured Frequency #4"))

        row.Add(New TableCell(New TextBox, mMeasurementConfiguration.levelMeasurementLimits.frequency4LowerLimit))
        row.Add(New TableCell(New TextBox, mMeasurementConfiguration.levelMeasurementLimits.frequency4UpperLimit))
        row.Add(New TableCell(New Label, "dBr"))

        level.AddRow(row)

        Return level

    End Function

#End Region

#End Region

End Class
