' Reads the form's settings tables into the frequency-response, THD+N sweep and FFT configuration
' structures, and handles the frequency-list and PESQ file controls. Each Read method returns the
' configuration last passed to UpdateMeasurementConfiguration when its table is Nothing. Otherwise
' it copies cell text and units out of rows chosen by SettingIDs and columns chosen by the column
' enums. UpdateMeasurementConfiguration also seeds the PESQ reference and calibration file names;
' the file buttons start from these names and overwrite them when the user picks a file.
' Configuration changes and PESQ calibration requests leave the form as events raised through the
' On... methods.
Imports System.IO
Imports System.Text

Partial Public Class MeasurementConfigurationForm
    Inherits System.Windows.Forms.Form

    Private Enum GraphicMeasurements
        FreqResponse
        THDplusNvsLevel
        THDplusNvsFreq
        FFT
    End Enum

    Private Enum MeasurementTypes
        Numerical
        Graphical
    End Enum

    Private Enum NumericMeasurements
        LevelMeas
        THDPlusN
        THD
        SINAD
        StereoPhase
        StereoSeparation
        PESQ
    End Enum

    ''' <summary>
    ''' Column positions within a settings row. The Enabled cell is read for its check state. The
    ''' Value cell is read through Text for typed values, or through Units for choice lists such as
    ''' SweptType, FreqScale and UpdateMode. The Units cell is read through Units.
    ''' </summary>
    Private Enum SettingColumn
        Name
        Enabled
        Value
        Units
    End Enum

    ''' <summary>
    ''' Row keys passed to TableRow by the Read methods below. One enum covers the rows of every
    ''' settings table, so each table uses only the subset that applies to it; for example,
    ''' ReadFftSettings reads only the UpdateMode row.
    ''' </summary>
    Private Enum SettingIDs
        LevelMeasurementMode
        Frequency1
        Frequency2
        Frequency3
        Frequency4
        Averaging
        LimitChecking
        RefFreqAnalog
        RefFreqBluetooth
        DisplayUnits
        UpperLimit
        LowerLimit
        HarmonicSelection
        NumberOfHarmonics
        Channel
        RefFreq
        RefLevel
        SweptType
        FrequencyN
        Start
        [Stop]
        NumberOfSteps
        FreqScale
        UpperSegFreq1
        LowerSegFreq1
        UpperSegLimit1
        LowerSegLimit1
        UpperSegFreq2
        LowerSegFreq2
        UpperSegLimit2
        LowerSegLimit2
        UpperSegFreq3
        LowerSegFreq3
        UpperSegLimit3
        LowerSegLimit3
        UpdateMode
        ReferenceFile
        CalibrationFile
        DelayTime
        LimitCheckTarget
        PesqLimit
    End Enum

    ''' <summary>
    ''' Cell order of a frequency-list row, matching the Label, TextBox and ComboBox that
    ''' AddButton_Click adds in that order. Reordering either side makes ReadFreqResponseSettings
    ''' read the wrong cells.
    ''' </summary>
    Private Enum FreqListColumn
        Blank
        Frequency
        Units
    End Enum

    ''' <summary>
    ''' Cell order of a limits row. For the segment frequency rows, Lower holds the start frequency
    ''' and Upper the stop frequency; for the segment limit rows, they hold the start and stop
    ''' limit.
    ''' </summary>
    Private Enum LimitsColumn
        Name
        Lower
        Upper
        Units
    End Enum

    ''' <summary>
    ''' Returns True only when the connection is enabled and mBluetoothProfileConfiguration matches
    ''' one of four cases: A2DP with the test set as sink; HSP or HFP as gateway and remote
    ''' controlled; HSP or HFP as audio gateway measuring the downlink; or wideband HFP remote
    ''' controlled. Any other combination, or a disabled connection, returns False.
    ''' </summary>
    Private Function FindReferenceFrequencyLevelValuesToUse(ByVal bluetoothConnectionEnabled As Boolean, _
     ByVal bluetoothProfileConfiguration As Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase.BluetoothProfileConfiguration) _
      As Boolean

        Dim usingBluetooth As Boolean

        usingBluetooth = False

        If bluetoothConnectionEnabled Then
            If (mBluetoothProfileConfiguration.profileType = Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.BluetoothProfileType.ProfileA2DP) AndAlso _
             (mBluetoothProfileConfiguration.a2dpTestSetRole = Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.A2dpTestSetRole.Sink) Then
                usingBluetooth = True
            ElseIf ((mBluetoothProfileConfiguration.profileType = Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.BluetoothProfileType.ProfileHSP) Or _
             (mBluetoothProfileConfiguration.profileType = Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.BluetoothProfileType.ProfileHFP)) AndAlso _
             (mBluetoothProfileConfiguration.hsHfTestSetRole = Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.HsHfTestSetRole.Gateway) AndAlso _
             (mBluetoothProfileConfiguration.testSetFunction = Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.TestSetFunction.RemoteControlled) Then
                usingBluetooth = True
            ElseIf ((mBluetoothProfileConfiguration.profileType = Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.BluetoothProfileType.ProfileHSP) Or _
             (mBluetoothProfileConfiguration.profileType = Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.BluetoothProfileType.ProfileHFP)) AndAlso _
             (mBluetoothProfileConfiguration.hsHfTestSetRole = Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.HsHfTestSetRole.AudioGateway) AndAlso _
             (mBluetoothProfileConfiguration.dutMeasurementTarget = Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.DutMeasurementTarget.Downlink) Then
                usingBluetooth = True
            ElseIf (mBluetoothProfileConfiguration.profileType = Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.BluetoothProfileType.ProfileHFPWideBand) AndAlso _
             (mBluetoothProfileConfiguration.testSetFunction = Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.TestSetFunction.RemoteControlled) Then
                usingBluetooth = True
            End If
        End If

        Return (usingBluetooth)

    End Function

    ''' <summary>
    ''' Signature for MeasurementConfigurationUpdated, which is raised both for ordinary
    ''' configuration updates and for THD display-unit changes.
    ''' </summary>
    Public Delegate Sub MeasurementConfigurationUpdatedEventHandler(ByVal sender As Object, ByVal e As MeasurementConfigurationUpdatedEventArgs)
    ''' <summary>
    ''' Signature for PesqCalibrationRunRequested; it carries no data, so handlers only learn that a
    ''' calibration run was requested.
    ''' </summary>
    Public Delegate Sub PesqCalibrationRunRequestedEventHandler(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' Builds a frequency-response configuration from the common, swept and list tables. Scalar
    ''' settings are read whenever the common table exists. The frequency list is filled only after
    ''' AddButton_Click has set FreqResponseValid and at least one row remains.
    ''' </summary>
    Private Function ReadFreqResponseSettings() As Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase.FrequencyResponseMeasurementConfiguration
        Dim freqResponseSettings As Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase.FrequencyResponseMeasurementConfiguration
        Dim i As Integer

        ' With no common table there is nothing to read, so the last configuration given to
        ' UpdateMeasurementConfiguration is returned as it is.
        If FreqResponseCommonSettings Is Nothing Then
            Return (mMeasurementConfiguration.frequencyResponseMeasurementConfiguration)
        End If

        freqResponseSettings.referenceFrequency = FreqResponseCommonSettings.TableRow(SettingIDs.RefFreq)(SettingColumn.Value).Text
        freqResponseSettings.referenceFrequencyUnits = FreqResponseCommonSettings.TableRow(SettingIDs.RefFreq)(SettingColumn.Units).Units
        ' Choice settings keep their selection in the Value cell's Units property, not in its
        ' Text.
        freqResponseSettings.sweepType = FreqResponseCommonSettings.TableRow(SettingIDs.SweptType)(SettingColumn.Value).Units
        freqResponseSettings.frequencyScale = FreqResponseSweptSettings.TableRow(SettingIDs.FreqScale)(SettingColumn.Value).Units
        freqResponseSettings.numberOfFrequencySteps = FreqResponseSweptSettings.TableRow(SettingIDs.NumberOfSteps)(SettingColumn.Value).Text
        freqResponseSettings.startFrequency = FreqResponseSweptSettings.TableRow(SettingIDs.Start)(SettingColumn.Value).Text
        freqResponseSettings.startFrequencyUnits = FreqResponseSweptSettings.TableRow(SettingIDs.Start)(SettingColumn.Units).Units
        freqResponseSettings.stopFrequency = FreqResponseSweptSettings.TableRow(SettingIDs.Stop)(SettingColumn.Value).Text
        freqResponseSettings.stopFrequencyUnits = FreqResponseSweptSettings.TableRow(SettingIDs.Stop)(SettingColumn.Units).Units

        ' RemoveButton_Click does not clear FreqResponseValid, so the Count check is what stops an
        ' emptied list from being resized. In that case frequencyList keeps its default value.
        If (FreqResponseValid = True) AndAlso (FreqResponseListSettings.TableRows.Count > 0) Then
            ' ReDim takes the upper bound, so Count - 1 gives one element per row; for example, 3
            ' rows give indexes 0 to 2.
            ReDim freqResponseSettings.frequencyList(FreqResponseListSettings.TableRows.Count - 1)

            For i = 0 To FreqResponseListSettings.TableRows.Count - 1
                freqResponseSettings.frequencyList(i).frequency = FreqResponseListSettings.TableRows(i)(FreqListColumn.Frequency).Text
                freqResponseSettings.frequencyList(i).frequencyUnits = FreqResponseListSettings.TableRows(i)(FreqListColumn.Units).Units
            Next

            ' Sorts the entries in place using the element type's own comparison, so the list is
            ' returned in that order rather than in the order the rows were entered.
            Array.Sort(freqResponseSettings.frequencyList)
        End If

        ' Averaging uses two cells of one row: the check box says whether averaging is on, and the
        ' Value text gives the count.
        freqResponseSettings.averagingEnabled = FreqResponseCommonSettings.TableRow(SettingIDs.Averaging)(SettingColumn.Enabled).Enabled
        freqResponseSettings.averagingNumber = FreqResponseCommonSettings.TableRow(SettingIDs.Averaging)(SettingColumn.Value).Text
        freqResponseSettings.limitCheckingEnabled = FreqResponseCommonSettings.TableRow(SettingIDs.LimitChecking)(SettingColumn.Enabled).Enabled

        Return (freqResponseSettings)
    End Function

    ''' <summary>
    ''' Copies three lower and three upper limit-mask segments from the limits table. Each segment
    ''' takes its start and stop frequencies from one row and its start and stop limits from another
    ''' row, with units taken from each row's Units cell.
    ''' </summary>
    Private Function ReadFreqResponseLimits() As Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase.FrequencyResponseMeasurementLimits
        Dim freqResponseLimits As Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase.FrequencyResponseMeasurementLimits

        If FreqResponseLimitCfg Is Nothing Then
            Return (mMeasurementConfiguration.frequencyResponseMeasurementLimits)
        End If

        ' The Lower column gives the segment start and the Upper column the stop. For example, row
        ' LowerSegFreq2 fills lowerSegment2StartFrequency from Lower and
        ' lowerSegment2StopFrequency from Upper.
        freqResponseLimits.lowerSegment1StartFrequency = FreqResponseLimitCfg.TableRow(SettingIDs.LowerSegFreq1)(LimitsColumn.Lower).Text
        freqResponseLimits.lowerSegment1StopFrequency = FreqResponseLimitCfg.TableRow(SettingIDs.LowerSegFreq1)(LimitsColumn.Upper).Text
        freqResponseLimits.lowerSegment2StartFrequency = FreqResponseLimitCfg.TableRow(SettingIDs.LowerSegFreq2)(LimitsColumn.Lower).Text
        freqResponseLimits.lowerSegment2StopFrequency = FreqResponseLimitCfg.TableRow(SettingIDs.LowerSegFreq2)(LimitsColumn.Upper).Text
        freqResponseLimits.lowerSegment3StartFrequency = FreqResponseLimitCfg.TableRow(SettingIDs.LowerSegFreq3)(LimitsColumn.Lower).Text
        freqResponseLimits.lowerSegment3StopFrequency = FreqResponseLimitCfg.TableRow(SettingIDs.LowerSegFreq3)(LimitsColumn.Upper).Text
        freqResponseLimits.lowerSegment1StartLimit = FreqResponseLimitCfg.TableRow(SettingIDs.LowerSegLimit1)(LimitsColumn.Lower).Text
        freqResponseLimits.lowerSegment1StopLimit = FreqResponseLimitCfg.TableRow(SettingIDs.LowerSegLimit1)(LimitsColumn.Upper).Text
        freqResponseLimits.lowerSegment2StartLimit = FreqResponseLimitCfg.TableRow(SettingIDs.LowerSegLimit2)(LimitsColumn.Lower).Text
        freqResponseLimits.lowerSegment2StopLimit = FreqResponseLimitCfg.TableRow(SettingIDs.LowerSegLimit2)(LimitsColumn.Upper).Text
        freqResponseLimits.lowerSegment3StartLimit = FreqResponseLimitCfg.TableRow(SettingIDs.LowerSegLimit3)(LimitsColumn.Lower).Text
        freqResponseLimits.lowerSegment3StopLimit = FreqResponseLimitCfg.TableRow(SettingIDs.LowerSegLimit3)(LimitsColumn.Upper).Text
        ' Units are read per row, so a segment's frequencies and its limits can carry different
        ' units.
        freqResponseLimits.lowerSegment1FrequencyUnits = FreqResponseLimitCfg.TableRow(SettingIDs.LowerSegFreq1)(LimitsColumn.Units).Units
        freqResponseLimits.lowerSegment1LimitUnits = FreqResponseLimitCfg.TableRow(SettingIDs.LowerSegLimit1)(LimitsColumn.Units).Units
        freqResponseLimits.lowerSegment2FrequencyUnits = FreqResponseLimitCfg.TableRow(SettingIDs.LowerSegFreq2)(LimitsColumn.Units).Units
        freqResponseLimits.lowerSegment2LimitUnits = FreqResponseLimitCfg.TableRow(SettingIDs.LowerSegLimit2)(LimitsColumn.Units).Units
        freqResponseLimits.lowerSegment3FrequencyUnits = FreqResponseLimitCfg.TableRow(SettingIDs.LowerSegFreq3)(LimitsColumn.Units).Units
        freqResponseLimits.lowerSegment3LimitUnits = FreqResponseLimitCfg.TableRow(SettingIDs.LowerSegLimit3)(LimitsColumn.Units).Units
        freqResponseLimits.upperSegment1StartFrequency = FreqResponseLimitCfg.TableRow(SettingIDs.UpperSegFreq1)(LimitsColumn.Lower).Text
        freqResponseLimits.upperSegment1StopFrequency = FreqResponseLimitCfg.TableRow(SettingIDs.UpperSegFreq1)(LimitsColumn.Upper).Text
        freqResponseLimits.upperSegment2StartFrequency = FreqResponseLimitCfg.TableRow(SettingIDs.UpperSegFreq2)(LimitsColumn.Lower).Text
        freqResponseLimits.upperSegment2StopFrequency = FreqResponseLimitCfg.TableRow(SettingIDs.UpperSegFreq2)(LimitsColumn.Upper).Text
        freqResponseLimits.upperSegment3StartFrequency = FreqResponseLimitCfg.TableRow(SettingIDs.UpperSegFreq3)(LimitsColumn.Lower).Text
        freqResponseLimits.upperSegment3StopFrequency = FreqResponseLimitCfg.TableRow(SettingIDs.UpperSegFreq3)(LimitsColumn.Upper).Text
        freqResponseLimits.upperSegment1StartLimit = FreqResponseLimitCfg.TableRow(SettingIDs.UpperSegLimit1)(LimitsColumn.Lower).Text
        freqResponseLimits.upperSegment1StopLimit = FreqResponseLimitCfg.TableRow(SettingIDs.UpperSegLimit1)(LimitsColumn.Upper).Text
        freqResponseLimits.upperSegment2StartLimit = FreqResponseLimitCfg.TableRow(SettingIDs.UpperSegLimit2)(LimitsColumn.Lower).Text
        freqResponseLimits.upperSegment2StopLimit = FreqResponseLimitCfg.TableRow(SettingIDs.UpperSegLimit2)(LimitsColumn.Upper).Text
        freqResponseLimits.upperSegment3StartLimit = FreqResponseLimitCfg.TableRow(SettingIDs.UpperSegLimit3)(LimitsColumn.Lower).Text
        freqResponseLimits.upperSegment3StopLimit = FreqResponseLimitCfg.TableRow(SettingIDs.UpperSegLimit3)(LimitsColumn.Upper).Text
        freqResponseLimits.upperSegment1FrequencyUnits = FreqResponseLimitCfg.TableRow(SettingIDs.UpperSegFreq1)(LimitsColumn.Units).Units
        freqResponseLimits.upperSegment1LimitUnits = FreqResponseLimitCfg.TableRow(SettingIDs.UpperSegLimit1)(LimitsColumn.Units).Units
        freqResponseLimits.upperSegment2FrequencyUnits = FreqResponseLimitCfg.TableRow(SettingIDs.UpperSegFreq2)(LimitsColumn.Units).Units
        freqResponseLimits.upperSegment2LimitUnits = FreqResponseLimitCfg.TableRow(SettingIDs.UpperSegLimit2)(LimitsColumn.Units).Units
        freqResponseLimits.upperSegment3FrequencyUnits = FreqResponseLimitCfg.TableRow(SettingIDs.UpperSegFreq3)(LimitsColumn.Units).Units
        freqResponseLimits.upperSegment3LimitUnits = FreqResponseLimitCfg.TableRow(SettingIDs.UpperSegLimit3)(LimitsColumn.Units).Units

        Return (freqResponseLimits)
    End Function

    ''' <summary>
    ''' Reads the THD+N versus level sweep: a fixed frequency from the RefFreq row, plus the start,
    ''' stop and step count for the level. It returns the stored configuration when the table is
    ''' Nothing.
    ''' </summary>
    Private Function ReadTHDplusNvsLevelSettings() As Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase.ThdPlusNvsLevelMeasurementConfiguration
        Dim thdPlusNvsLevelSettings As Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase.ThdPlusNvsLevelMeasurementConfiguration

        If THDpNvsLevelSettings Is Nothing Then
            Return (mMeasurementConfiguration.thdPlusNvsLevelMeasurementConfiguration)
        End If

        ' Display units come from the Units cell of the DisplayUnits row, not from its Value cell.
        thdPlusNvsLevelSettings.resultUnits = THDpNvsLevelSettings.TableRow(SettingIDs.DisplayUnits)(SettingColumn.Units).Units
        thdPlusNvsLevelSettings.averagingEnabled = THDpNvsLevelSettings.TableRow(SettingIDs.Averaging)(SettingColumn.Enabled).Enabled
        thdPlusNvsLevelSettings.averagingNumber = THDpNvsLevelSettings.TableRow(SettingIDs.Averaging)(SettingColumn.Value).Text
        thdPlusNvsLevelSettings.frequency = THDpNvsLevelSettings.TableRow(SettingIDs.RefFreq)(SettingColumn.Value).Text
        thdPlusNvsLevelSettings.frequencyUnits = THDpNvsLevelSettings.TableRow(SettingIDs.RefFreq)(SettingColumn.Units).Units
        thdPlusNvsLevelSettings.numberOfLevelSteps = THDpNvsLevelSettings.TableRow(SettingIDs.NumberOfSteps)(SettingColumn.Value).Text
        thdPlusNvsLevelSettings.startLevel = THDpNvsLevelSettings.TableRow(SettingIDs.Start)(SettingColumn.Value).Text
        thdPlusNvsLevelSettings.startLevelUnits = THDpNvsLevelSettings.TableRow(SettingIDs.Start)(SettingColumn.Units).Units
        thdPlusNvsLevelSettings.stopLevel = THDpNvsLevelSettings.TableRow(SettingIDs.Stop)(SettingColumn.Value).Text
        thdPlusNvsLevelSettings.stopLevelUnits = THDpNvsLevelSettings.TableRow(SettingIDs.Stop)(SettingColumn.Units).Units

        Return (thdPlusNvsLevelSettings)
    End Function

    ''' <summary>
    ''' Mirrors ReadTHDplusNvsLevelSettings with the roles swapped: the RefLevel row gives the fixed
    ''' level, and Start, Stop and NumberOfSteps describe a frequency sweep.
    ''' </summary>
    Private Function ReadTHDplusNvsFreqSettings() As Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase.ThdPlusNvsFrequencyMeasurementConfiguration
        Dim thdPlusNvsFreqSettings As Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase.ThdPlusNvsFrequencyMeasurementConfiguration

        If THDpNvsFreqSettings Is Nothing Then
            Return (mMeasurementConfiguration.thdPlusNvsFrequencyMeasurementConfiguration)
        End If

        thdPlusNvsFreqSettings.resultUnits = THDpNvsFreqSettings.TableRow(SettingIDs.DisplayUnits)(SettingColumn.Units).Units
        thdPlusNvsFreqSettings.averagingEnabled = THDpNvsFreqSettings.TableRow(SettingIDs.Averaging)(SettingColumn.Enabled).Enabled
        thdPlusNvsFreqSettings.averagingNumber = THDpNvsFreqSettings.TableRow(SettingIDs.Averaging)(SettingColumn.Value).Text
        thdPlusNvsFreqSettings.level = THDpNvsFreqSettings.TableRow(SettingIDs.RefLevel)(SettingColumn.Value).Text
        thdPlusNvsFreqSettings.levelUnits = THDpNvsFreqSettings.TableRow(SettingIDs.RefLevel)(SettingColumn.Units).Units
        thdPlusNvsFreqSettings.numberOfFrequencySteps = THDpNvsFreqSettings.TableRow(SettingIDs.NumberOfSteps)(SettingColumn.Value).Text
        thdPlusNvsFreqSettings.startFrequency = THDpNvsFreqSettings.TableRow(SettingIDs.Start)(SettingColumn.Value).Text
        thdPlusNvsFreqSettings.startFrequencyUnits = THDpNvsFreqSettings.TableRow(SettingIDs.Start)(SettingColumn.Units).Units
        thdPlusNvsFreqSettings.stopFrequency = THDpNvsFreqSettings.TableRow(SettingIDs.Stop)(SettingColumn.Value).Text
        thdPlusNvsFreqSettings.stopFrequencyUnits = THDpNvsFreqSettings.TableRow(SettingIDs.Stop)(SettingColumn.Units).Units

        Return (thdPlusNvsFreqSettings)
    End Function

    ''' <summary>
    ''' Only the update mode is read from the FFT table; any other fields of the returned structure
    ''' keep their defaults.
    ''' </summary>
    Private Function ReadFftSettings() As Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase.FftMeasurementConfiguration
        Dim fftConfiguration As Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase.FftMeasurementConfiguration

        If FFTSettings Is Nothing Then
            Return (mMeasurementConfiguration.fftMeasurementConfiguration)
        End If

        fftConfiguration.updateMode = FFTSettings.TableRow(SettingIDs.UpdateMode)(SettingColumn.Value).Units

        Return (fftConfiguration)
    End Function

    ''' <summary>
    ''' Protected raiser, so derived forms can publish a configuration and its flags through the
    ''' same event.
    ''' </summary>
    Protected Sub OnMeasurementConfigurationUpdated(ByVal e As MeasurementConfigurationUpdatedEventArgs)
        RaiseEvent MeasurementConfigurationUpdated(Me, e)
    End Sub

    ''' <summary>
    ''' Raises the same event as OnMeasurementConfigurationUpdated, so handlers tell a display-unit
    ''' change apart by the THD and THD+N units-changed flags in the args.
    ''' </summary>
    Protected Sub OnThdMeasurementConfigurationDisplayUnitsChanged(ByVal e As MeasurementConfigurationUpdatedEventArgs)
        RaiseEvent MeasurementConfigurationUpdated(Me, e)
    End Sub

    ''' <summary>
    ''' Sends the request with EventArgs.Empty; running the calibration is left to subscribers.
    ''' </summary>
    Protected Sub onPesqCalibrationRunRequested()
        RaiseEvent PesqCalibrationRunRequested(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Converts one byte from Windows code page 1252 to a one-character string. Encoding.Convert
    ''' re-encodes the byte as UTF-16 and GetString decodes it; for example, byte 65 becomes "A".
    ''' </summary>
    Private Function CharacterToString(ByVal charVal As Byte) As String
        Dim charValBytes As Byte() = New Byte() {charVal}
        Dim charValConverted As Byte() = Encoding.Convert(Encoding.GetEncoding(1252), Encoding.Unicode, charValBytes)

        Return (Encoding.Unicode.GetString(charValConverted))
    End Function

    ''' <summary>
    ''' Appends an empty frequency row defaulting to Hz and puts the caret in its text box so the
    ''' user can type at once.
    ''' </summary>
    Private Sub AddButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddButton.Click
        If FreqResponseListSettings Is Nothing Then
            Return
        End If

        Dim freqResponseListSettingsDefaultUnits As Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase.MeasurementFrequencyUnits
        freqResponseListSettingsDefaultUnits = Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase.MeasurementFrequencyUnits.Hz

        Dim inputTextBox As System.Windows.Forms.TextBox
        inputTextBox = New System.Windows.Forms.TextBox

        Dim tableRow As Rendalor.SELNOVAN.UIControls.Tables.TableRow
        tableRow = New Rendalor.SELNOVAN.UIControls.Tables.TableRow(0, Nothing)

        ' Cells must be added in FreqListColumn order: blank label, frequency text box, then units
        ' combo box.
        tableRow.Add(New Rendalor.SELNOVAN.UIControls.Tables.TableCell(New Label, ""))
        tableRow.CellList.Add(New Rendalor.SELNOVAN.UIControls.Tables.TableCell(inputTextBox, ""))
        tableRow.Add(New Rendalor.SELNOVAN.UIControls.Tables.TableCell(New ComboBox, freqResponseListSettingsDefaultUnits, Nothing))

        FreqResponseListSettings.AddRow(tableRow)
        inputTextBox.Focus()

        ' Marks the list as edited so ReadFreqResponseSettings will read it; nothing in this class
        ' clears the flag.
        FreqResponseValid = True
    End Sub

    ''' <summary>
    ''' Deletes the highlighted frequency row, or explains how to select one when none is selected.
    ''' Removing the last row leaves the table empty, which ReadFreqResponseSettings treats as
    ''' having no list.
    ''' </summary>
    Private Sub RemoveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveButton.Click
        If FreqResponseListSettings Is Nothing Then
            Exit Sub
        End If

        If FreqResponseListSettings.RowIsSelected Then
            FreqResponseListSettings.RemoveRow(FreqResponseListSettings.SelectedRow)
        Else
            MessageBox.Show("Nothing selected." + vbNewLine + "Highlight the frequency entry to be deleted and then click [Remove].", _
             "Remove Frequency List Entry", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

#Region "PESQ Reference"

    ''' <summary>
    ''' Lets the user pick the PESQ reference signal. The dialog starts from the current file when
    ''' it still exists, and otherwise from the PESQ Reference Signals folder under the application
    ''' directory.
    ''' </summary>
    Private Sub PesqRefFileButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PesqRefFileButton.Click
        refOpenFileDialog.Filter = "WAV files|*.wav|Artificial speech|*.asts|All files|*.*"

        If ((mPesqRefFileName <> String.Empty) AndAlso (File.Exists(mPesqRefFileName))) Then
            refOpenFileDialog.FileName = mPesqRefFileName

            ' FilterIndex is one-based and follows the order of the Filter string: 1 is WAV, 2 is
            ' artificial speech, 3 is all files.
            If (Path.GetExtension(mPesqRefFileName) = ".wav") Then
                refOpenFileDialog.FilterIndex = 1
            ElseIf (Path.GetExtension(mPesqRefFileName) = ".asts") Then
                refOpenFileDialog.FilterIndex = 2
            Else
                refOpenFileDialog.FilterIndex = 3
            End If
        Else
            refOpenFileDialog.InitialDirectory = Application.StartupPath + "\PESQ Reference Signals"
            refOpenFileDialog.FilterIndex = 3
        End If

        ' Cancelling leaves the stored name and the label unchanged. On OK the full path goes into
        ' mPesqRefFileName, and the label shows a form shortened to mMaxPesqFilePathWidth.
        If (refOpenFileDialog.ShowDialog() = DialogResult.OK) Then
            mPesqRefFileName = refOpenFileDialog.FileName
            PesqRefFileInfoLabel.Text = CompactPath(mPesqRefFileName, mMaxPesqFilePathWidth)
        End If
    End Sub

#End Region ' PESQ Reference

#Region "PESQ Calibration"

    ''' <summary>
    ''' Follows the same flow as the reference button, but for the calibration file. It defaults to
    ''' the .pcd filter and the PESQ Calibration folder, and refreshes the calibration details once
    ''' a file is chosen.
    ''' </summary>
    Private Sub PesqCalFileButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PesqCalFileButton.Click
        calOpenFileDialog.Filter = "PESQ Calibration Files|*.pcd|All files|*.*"

        If ((mPesqCalFileName <> String.Empty) AndAlso (File.Exists(mPesqCalFileName))) Then
            calOpenFileDialog.FileName = mPesqCalFileName

            If (Path.GetExtension(mPesqCalFileName) = ".pcd") Then
                calOpenFileDialog.FilterIndex = 1
            Else
                calOpenFileDialog.FilterIndex = 2
            End If
        Else
            calOpenFileDialog.InitialDirectory = Application.StartupPath + "\PESQ Calibration"
            calOpenFileDialog.FilterIndex = 1
        End If

        If (calOpenFileDialog.ShowDialog() = DialogResult.OK) Then
            mPesqCalFileName = calOpenFileDialog.FileName
            PesqCalFileInfoLabel.Text = CompactPath(mPesqCalFileName, mMaxPesqFilePathWidth)
            ' Reads the chosen file so the type, source, date and time labels describe the new
            ' file.
            UpdatePesqCalFileInfo(mPesqCalFileName)
        End If
    End Sub

    ''' <summary>
    ''' Fills the calibration detail labels from a calibration file. A Nothing or empty name shows
    ''' dashes without reading any file. Otherwise GetPesqCalibrationInformation returns the details
    ''' through its ByRef arguments, together with a status code.
    ''' </summary>
    Private Sub UpdatePesqCalFileInfo(ByVal filename As String)
        Dim calDate As String
        Dim calTime As String
        Dim speakerTest As Boolean
        Dim testSetInputSource As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.TestSetInputSource
        Dim testSetOutputMode As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.TestSetOutputMode
        Dim tsStat As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.StatusCode

        If ((filename Is Nothing) OrElse (filename = String.Empty)) Then
            CalTypeDataLabel.Text = "-"
            CalSourceDataLabel.Text = "-"
            CalDateDataLabel.Text = "-"
            CalTimeDataLabel.Text = "-"
        Else
            ' Gives the ByRef date and time defined values before the call.
            calDate = String.Empty
            calTime = String.Empty

            tsStat = Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.GetPesqCalibrationInformation(filename, _
                                                          speakerTest, _
                                                          testSetInputSource, _
                                                          testSetOutputMode, _
                                                          calDate, _
                                                          calTime)

            If (tsStat = Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.StatusCode.Success) Then
                ' A speaker-test calibration describes the test set's input and a microphone-test
                ' calibration describes its output, so the CalSourceLabel caption switches along
                ' with the value.
                If (speakerTest) Then
                    ' DUT speaker test
                    CalTypeDataLabel.Text = "DUT Speaker Test"
                    CalSourceLabel.Text = "Input:"

                    If (testSetInputSource = Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.TestSetInputSource.LineIn) Then
                        CalSourceDataLabel.Text = "MT8855A Line in"
                    Else
                        CalSourceDataLabel.Text = "MT8855A Microphone"
                    End If

                Else
                    ' DUT microphone test
                    CalTypeDataLabel.Text = "DUT Microphone Test"
                    CalSourceLabel.Text = "Output:"

                    If (testSetOutputMode = Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.TestSetOutputMode.LineOut) Then
                        CalSourceDataLabel.Text = "MT8855A Line out"
                    Else
                        CalSourceDataLabel.Text = "MT8855A Speaker"
                    End If
                End If

                CalDateDataLabel.Text = calDate
                CalTimeDataLabel.Text = calTime
            Else
                ' A status other than these three leaves CalTypeDataLabel showing its previous
                ' text, while the remaining labels are reset below.
                If (tsStat = Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.StatusCode.NoPesqCalibrationFile) Then
                    CalTypeDataLabel.Text = "The file does not exist."
                ElseIf (tsStat = Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.StatusCode.InvalidPesqCalibrationFile) Then
                    CalTypeDataLabel.Text = "The file does not contain PESQ calibration data."
                ElseIf (tsStat = Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.StatusCode.CorruptedPesqCalibrationFile) Then
                    CalTypeDataLabel.Text = "The file has been changed since it was created."
                End If

                CalSourceDataLabel.Text = "-"
                CalDateDataLabel.Text = "-"
                CalTimeDataLabel.Text = "-"
            End If
        End If
    End Sub

    ''' <summary>
    ''' The form does not run the calibration itself; it forwards the click as
    ''' PesqCalibrationRunRequested.
    ''' </summary>
    Private Sub RunPesqCalButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RunPesqCalButton.Click
        Me.onPesqCalibrationRunRequested()
    End Sub

#End Region ' PESQ Calibration

    ''' <summary>
    ''' Stores the set for later use; nothing on the form is redrawn here.
    ''' </summary>
    Public Sub UpdateApplicableMeasurements(ByVal applicableMeasurements As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.ApplicableMeasurements)
        mApplicableMeasurements = applicableMeasurements
    End Sub

    ''' <summary>
    ''' Replaces the stored configuration that the Read methods fall back to, and copies its PESQ
    ''' file names into the fields the file buttons start from. The calibration labels are not
    ''' refreshed here.
    ''' </summary>
    Public Sub UpdateMeasurementConfiguration(ByVal measurementConfiguration As Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase.MeasurementConfiguration, _
                                              ByVal validateOnly As Boolean)
        mMeasurementConfiguration = measurementConfiguration
        mPesqRefFileName = mMeasurementConfiguration.pesqMeasurementConfiguration.referenceFilename
        mPesqCalFileName = mMeasurementConfiguration.pesqMeasurementConfiguration.calibrationFilename
    End Sub

End Class
