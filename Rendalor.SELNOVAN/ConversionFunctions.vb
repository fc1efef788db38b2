' Translates between MT8855 test-set enumeration values, user-interface unit enumerations and the
' display strings shown in controls, and converts numeric settings between text, TrackBar
' positions and frequency values in Hz or kHz. Every member is Shared and the class keeps no state
' beyond constants, so its methods can be called in any order. Each enum-to-text converter returns
' one of the public text constants, and the matching text-to-enum converter compares its input
' against the same constant. A value therefore survives a round trip only while both directions
' use these constants. The TrackBar helpers come in linear and logarithmic pairs that map text to
' a slider position and back. The frequency helpers turn entered strings into UInt16 or Double
' values and format numbers back into Hz or kHz text.
Imports Rendalor.SELNOVAN.MT8855x
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase

Public Class ConversionFunctions

    ''' <summary>
    ''' Hz per kHz. Frequency helpers multiply or divide by it to change units, and it is also the
    ''' threshold at which a UInt16 frequency is shown in kHz rather than Hz.
    ''' </summary>
    Private Const mkHztoHzScaleFactor As Integer = 1000
    Private Const mmVtoVScaleFactor As Integer = 1000

#Region "Frequency Response Measurement Scale Text -- Converters"

    Public Const FrequencyResponseMeasurementScaleLinearText As String = "Linear"
    Public Const FrequencyResponseMeasurementScaleLogarithmicText As String = "Logarithmic"

    ''' <summary>
    ''' An enum value outside the two listed cases gives an empty string, so callers that fill a
    ''' list from this result may see a blank entry.
    ''' </summary>
    Public Shared Function ConvertFrequencyResponseMeasurementScaleToText(ByVal measurementScale As TestSet.MT8855.FrequencyResponseMeasurementFrequencyScale) As String

        Select Case measurementScale

            Case TestSet.MT8855.FrequencyResponseMeasurementFrequencyScale.Linear
                Return FrequencyResponseMeasurementScaleLinearText

            Case TestSet.MT8855.FrequencyResponseMeasurementFrequencyScale.Logarithmic
                Return FrequencyResponseMeasurementScaleLogarithmicText

            Case Else
                Return ""

        End Select

    End Function

    ''' <summary>
    ''' Only the exact Linear text selects Linear. Any other input, including an empty string or the
    ''' empty result of the reverse converter, falls through to Logarithmic.
    ''' </summary>
    Public Shared Function ConvertTextToFrequencyResponseMeasurementScale(ByVal text As String) As TestSet.MT8855.FrequencyResponseMeasurementFrequencyScale

        If (text = FrequencyResponseMeasurementScaleLinearText) Then

            Return TestSet.MT8855.FrequencyResponseMeasurementFrequencyScale.Linear

        End If

        Return TestSet.MT8855.FrequencyResponseMeasurementFrequencyScale.Logarithmic

    End Function

#End Region

#Region "Frequency Response Measurement Type Text -- Converters"

    Public Const FrequencyResponseMeasurementTypeAbsoluteText As String = "Absolute"
    Public Const FrequencyResponseMeasurementTypeRelativeText As String = "Relative"

    ''' <summary>
    ''' Uses the same pattern as the scale converter: two named cases, with an empty string for
    ''' anything else.
    ''' </summary>
    Public Shared Function ConvertFrequencyResponseMeasurementTypeToText(ByVal measurementType As TestSet.MT8855.FrequencyResponseMeasurementType) As String

        Select Case measurementType

            Case TestSet.MT8855.FrequencyResponseMeasurementType.Absolute
                Return FrequencyResponseMeasurementTypeAbsoluteText

            Case TestSet.MT8855.FrequencyResponseMeasurementType.Relative
                Return FrequencyResponseMeasurementTypeRelativeText

            Case Else
                Return ""

        End Select

    End Function

    ''' <summary>
    ''' Absolute is the only text tested, so Relative is the default for every unmatched string.
    ''' </summary>
    Public Shared Function ConvertTextToFrequencyResponseMeasurementType(ByVal text As String) As TestSet.MT8855.FrequencyResponseMeasurementType

        If (text = FrequencyResponseMeasurementTypeAbsoluteText) Then

            Return TestSet.MT8855.FrequencyResponseMeasurementType.Absolute

        End If

        Return TestSet.MT8855.FrequencyResponseMeasurementType.Relative

    End Function

#End Region

#Region "Frequency Response Measurement Sweep Type Text -- Converters"

    Public Const FrequencyResponseMeasurementSweepTypeListText As String = "List"
    Public Const FrequencyResponseMeasurementSweepTypeSweptText As String = "Swept"

    Public Shared Function ConvertFrequencyResponseMeasurementSweepTypeToText(ByVal sweepType As TestSet.MT8855.FrequencyResponseMeasurementSweepType) As String

        Select Case sweepType

            Case TestSet.MT8855.FrequencyResponseMeasurementSweepType.List
                Return FrequencyResponseMeasurementSweepTypeListText

            Case TestSet.MT8855.FrequencyResponseMeasurementSweepType.Swept
                Return FrequencyResponseMeasurementSweepTypeSweptText

            Case Else
                Return ""

        End Select

    End Function

    ''' <summary>
    ''' List must match exactly; all other text, including "Swept", yields Swept.
    ''' </summary>
    Public Shared Function ConvertTextToFrequencyResponseSweepType(ByVal text As String) As TestSet.MT8855.FrequencyResponseMeasurementSweepType

        If (text = FrequencyResponseMeasurementSweepTypeListText) Then

            Return TestSet.MT8855.FrequencyResponseMeasurementSweepType.List

        End If

        Return TestSet.MT8855.FrequencyResponseMeasurementSweepType.Swept

    End Function

#End Region

#Region "Frequency Units Text -- Converters"

    Public Const HzUnitText As String = "Hz"
    Public Const kHzUnitText As String = "kHz"

    ''' <summary>
    ''' The Case Else branch returns an empty string, which ConvertTextToFrequencyUnits would read
    ''' back as kHz, not Hz.
    ''' </summary>
    Public Shared Function ConvertFrequencyUnitsToText(ByVal frequencyUnits As MeasurementFrequencyUnits) As String

        Select Case frequencyUnits

            Case BlueAudio.UserInterfaceBase.MeasurementFrequencyUnits.Hz
                Return HzUnitText

            Case BlueAudio.UserInterfaceBase.MeasurementFrequencyUnits.kHz
                Return kHzUnitText

            Case Else 'Default
                Return ""

        End Select

    End Function

    Public Shared Function ConvertTextToFrequencyUnits(ByVal text As String) As BlueAudio.UserInterfaceBase.MeasurementFrequencyUnits

        ' Starts at kHz so that any text other than the exact Hz constant keeps kHz as the result.
        Dim measurementFrequencyUnits As BlueAudio.UserInterfaceBase.MeasurementFrequencyUnits = BlueAudio.UserInterfaceBase.MeasurementFrequencyUnits.kHz

        If (text = HzUnitText) Then

            measurementFrequencyUnits = BlueAudio.UserInterfaceBase.MeasurementFrequencyUnits.Hz

        End If

        Return measurementFrequencyUnits

    End Function

#End Region

#Region "Level Units Text -- Converters"

    Public Const dBFSUnitText As String = "dBFS"
    Public Const dBrUnitText As String = "dBr"
    Public Const milliVoltsUnitText As String = "mV"

    ''' <summary>
    ''' The Volts case returns the literal "V", which equals VoltsUnitText declared further down, so
    ''' ConvertTextToLevelUnits maps it back to Volts.
    ''' </summary>
    Public Shared Function ConvertLevelUnitsToText(ByVal levelUnits As MeasurementLevelUnits) As String

        Select Case levelUnits

            Case BlueAudio.UserInterfaceBase.MeasurementLevelUnits.dBFS
                Return dBFSUnitText

            Case BlueAudio.UserInterfaceBase.MeasurementLevelUnits.milliVolts
                Return milliVoltsUnitText

            Case BlueAudio.UserInterfaceBase.MeasurementLevelUnits.Volts
                Return "V"

            Case BlueAudio.UserInterfaceBase.MeasurementLevelUnits.dBr
                Return dBrUnitText
            Case Else 'Default
                Return ""

        End Select

    End Function

    ''' <summary>
    ''' dBFS, mV and dBr are tested in turn. "V" and every unrecognised string, empty ones included,
    ''' reach the final Volts return.
    ''' </summary>
    Public Shared Function ConvertTextToLevelUnits(ByVal text As String) As BlueAudio.UserInterfaceBase.MeasurementLevelUnits

        If (text = ConversionFunctions.dBFSUnitText) Then

            Return BlueAudio.UserInterfaceBase.MeasurementLevelUnits.dBFS

        ElseIf (text = ConversionFunctions.milliVoltsUnitText) Then

            Return BlueAudio.UserInterfaceBase.MeasurementLevelUnits.milliVolts

        ElseIf (text = ConversionFunctions.dBrUnitText) Then
            Return BlueAudio.UserInterfaceBase.MeasurementLevelUnits.dBr

        End If

        Return BlueAudio.UserInterfaceBase.MeasurementLevelUnits.Volts

    End Function

    Public Const VoltsUnitText As String = "V"

#End Region

#Region "Measurement Result Limit Check Status Text -- Converters"

    ''' <summary>
    ''' Disabled maps to an empty string, the same text the Case Else branch returns, so a blank
    ''' status cell cannot tell a disabled check from an unlisted status value.
    ''' </summary>
    Public Const LimitCheckStatusDisabledText As String = ""
    Public Const LimitCheckStatusFailHighText As String = "Fail H"
    Public Const LimitCheckStatusFailLowText As String = "Fail L"
    Public Const LimitCheckStatusFailText As String = "Fail"
    Public Const LimitCheckStatusInvalidText As String = "Inv"
    Public Const LimitCheckStatusPassText As String = "Pass"

    ''' <summary>
    ''' Conversion is one way only: no text-to-status method is defined here, so these strings are
    ''' for display.
    ''' </summary>
    Public Shared Function ConvertMeasurementResultLimitCheckStatusToText(ByVal limitCheckStatus As TestSet.MT8855.MeasurementResultLimitCheckStatus) As String

        Select Case limitCheckStatus

            Case TestSet.MT8855.MeasurementResultLimitCheckStatus.Disabled
                Return LimitCheckStatusDisabledText

            Case TestSet.MT8855.MeasurementResultLimitCheckStatus.Fail
                Return LimitCheckStatusFailText

            Case TestSet.MT8855.MeasurementResultLimitCheckStatus.FailHigh
                Return LimitCheckStatusFailHighText

            Case TestSet.MT8855.MeasurementResultLimitCheckStatus.FailLow
                Return LimitCheckStatusFailLowText

            Case TestSet.MT8855.MeasurementResultLimitCheckStatus.Invalid
                Return LimitCheckStatusInvalidText

            Case TestSet.MT8855.MeasurementResultLimitCheckStatus.Pass
                Return LimitCheckStatusPassText

            Case Else 'Default
                Return ""

        End Select

    End Function

#End Region

#Region "Measurement Result Units Text -- Converters"

    ''' <summary>
    ''' The dB and percent texts are shared by the THD result-unit converters below, in both
    ''' directions.
    ''' </summary>
    Public Const MeasurementResultUnitsdBText As String = "dB"
    Public Const MeasurementResultUnitsDegreesText As String = "Degrees"
    Public Const MeasurementResultUnitsPercentText As String = "%"

#End Region

#Region "Stereo Separation Measurement Text - Converters"

    Public Const StereoSeparationMeasurementChannelLeftText As String = "Left"
    Public Const StereoSeparationMeasurementChannelRightText As String = "Right"

    ''' <summary>
    ''' Left and Right map to their constants. Any other channel value gives an empty string.
    ''' </summary>
    Public Shared Function ConvertStereoSeparationMeasurementChannelToText(ByVal channel As TestSet.MT8855.StereoSeparationMeasurementChannel) As String

        Select Case channel

            Case TestSet.MT8855.StereoSeparationMeasurementChannel.Left
                Return StereoSeparationMeasurementChannelLeftText

            Case TestSet.MT8855.StereoSeparationMeasurementChannel.Right
                Return StereoSeparationMeasurementChannelRightText

            Case Else 'Default
                Return ""

        End Select

    End Function

    ''' <summary>
    ''' Only the Left text selects Left. Empty or unknown text selects Right.
    ''' </summary>
    Public Shared Function ConvertTextToStereoSeparationMeasurementChannel(ByVal text As String) As TestSet.MT8855.StereoSeparationMeasurementChannel

        If (text = StereoSeparationMeasurementChannelLeftText) Then

            Return TestSet.MT8855.StereoSeparationMeasurementChannel.Left

        End If

        Return TestSet.MT8855.StereoSeparationMeasurementChannel.Right

    End Function

#End Region

#Region "THD Measurement Text -- Converters"
    Public Const ThdMeasurementAutomaticHarmonicSelectionText As String = "Automatic"
    Public Const ThdMeasurementUserSetHarmonicSelectionText As String = "User Set"

    ''' <summary>
    ''' Automatic is the only text tested, so "User Set" and any unmatched string both give UserSet.
    ''' </summary>
    Public Shared Function ConvertTextToThdMeasurementHarmonicSelectionOptions(ByVal text As String) As TestSet.MT8855.ThdMeasurementHarmonicSelection

        If (text = ThdMeasurementAutomaticHarmonicSelectionText) Then

            Return TestSet.MT8855.ThdMeasurementHarmonicSelection.Automatic

        End If

        Return TestSet.MT8855.ThdMeasurementHarmonicSelection.UserSet

    End Function

    ''' <summary>
    ''' Compares against the shared dB text. "%" and every other string give Percent.
    ''' </summary>
    Public Shared Function ConvertTextToThdMeasurementResultUnits(ByVal text As String) As TestSet.MT8855.ThdMeasurementResultUnits

        If (text = MeasurementResultUnitsdBText) Then

            Return TestSet.MT8855.ThdMeasurementResultUnits.dB

        End If

        Return TestSet.MT8855.ThdMeasurementResultUnits.Percent

    End Function

    Public Const MeasurementResolutionNormalText As String = "Normal"
    Public Const MeasurementResolutionHighText As String = "High"

    ''' <summary>
    ''' Unlike the other converters, the second constant, High, is the one tested, so Normal is the
    ''' fallback for all other text.
    ''' </summary>
    Public Shared Function ConvertTextToFftResolutionOptions(ByVal text As String) As TestSet.MT8855.FftResolution

        If (text = MeasurementResolutionHighText) Then

            Return TestSet.MT8855.FftResolution.High

        End If

        Return TestSet.MT8855.FftResolution.Normal

    End Function

    ''' <summary>
    ''' The reverse of ConvertTextToThdMeasurementHarmonicSelectionOptions. An unlisted enum value
    ''' gives an empty string.
    ''' </summary>
    Public Shared Function ConvertThdMeasurementHarmonicSelectionOptionsToText(ByVal harmonicSelectionOption As TestSet.MT8855.ThdMeasurementHarmonicSelection) As String

        Select Case harmonicSelectionOption

            Case TestSet.MT8855.ThdMeasurementHarmonicSelection.Automatic
                Return ThdMeasurementAutomaticHarmonicSelectionText

            Case TestSet.MT8855.ThdMeasurementHarmonicSelection.UserSet
                Return ThdMeasurementUserSetHarmonicSelectionText

            Case Else 'Default
                Return ""

        End Select

    End Function

    ''' <summary>
    ''' Returns the shared dB or percent constants, so the output feeds straight back into
    ''' ConvertTextToThdMeasurementResultUnits.
    ''' </summary>
    Public Shared Function ConvertThdMeasurementResultUnitsToText(ByVal resultUnits As TestSet.MT8855.ThdMeasurementResultUnits) As String

        Select Case resultUnits

            Case TestSet.MT8855.ThdMeasurementResultUnits.dB
                Return MeasurementResultUnitsdBText

            Case TestSet.MT8855.ThdMeasurementResultUnits.Percent
                Return MeasurementResultUnitsPercentText

            Case Else 'Default
                Return ""

        End Select

    End Function
    ''' <summary>
    ''' High and Normal return their constants. Anything else returns an empty string, which the
    ''' text converter would read as Normal.
    ''' </summary>
    Public Shared Function ConvertFftResolutionOptionsToText(ByVal resolutionOption As TestSet.MT8855.FftResolution) As String

        Select Case resolutionOption

            Case TestSet.MT8855.FftResolution.High
                Return MeasurementResolutionHighText

            Case TestSet.MT8855.FftResolution.Normal
                Return MeasurementResolutionNormalText

            Case Else 'Default
                Return ""

        End Select

    End Function
#End Region

#Region "TrackBar Text -- Functions"

    ''' <summary>
    ''' Shows the slider position divided by scaleFactor as fixed-point text with roundingValue
    ''' decimals. It is the inverse of UpdateTrackBarFromText when both use the same scaleFactor.
    ''' </summary>
    Public Shared Sub UpdateTextBoxFromTrackBar(ByVal textBox As System.Windows.Forms.TextBox, ByVal trackBar As System.Windows.Forms.TrackBar, ByVal scaleFactor As Integer, ByVal roundingValue As Integer)

        Dim formatString As String

        ' roundingValue 2 builds "{0:F2}", so the text always has exactly that many decimals,
        ' trailing zeros included.
        formatString = "{0:F" & roundingValue.ToString & "}"

        ' Integer "/" in Visual Basic gives a Double, so no truncation occurs. Value 1234 with
        ' scaleFactor 1000 and roundingValue 2 gives 1.234, rounded to 1.23, shown as "1.23".
        ' Math.Round accepts only 0 to 15 digits.
        textBox.Text = String.Format(formatString, Math.Round(trackBar.Value / scaleFactor, roundingValue))

    End Sub

    ''' <summary>
    ''' Treats the slider's ticks as evenly spaced exponents, so the displayed value grows
    ''' geometrically from Minimum to Maximum. It is the inverse of UpdateTrackBarFromTextLog.
    ''' </summary>
    Public Shared Sub UpdateTextBoxFromTrackBarLog(ByVal textBox As System.Windows.Forms.TextBox, ByVal trackBar As System.Windows.Forms.TrackBar, ByVal scaleFactor As Integer, ByVal roundingValue As Integer)

        ' Minimum must be positive for a finite logarithm. With a zero Minimum, Log10 gives
        ' negative infinity and expRange becomes infinite.
        Dim expMin As Single = CType(Math.Log10(trackBar.Minimum), Single)
        ' This is the exponent step per tick. With Minimum 20 and Maximum 20000, log10 spans 3
        ' over 19980 ticks.
        Dim expRange As Single = (CType(Math.Log10(trackBar.Maximum), Single) - CType(Math.Log10(trackBar.Minimum), Single)) / (trackBar.Maximum - trackBar.Minimum)

        ' Using the example range, Value 10010 is 9990 ticks above Minimum, so expVal = 3 / 19980
        ' × 9990 = 1.5.
        Dim expVal As Single = expRange * (trackBar.Value - trackBar.Minimum)

        ' An infinite exponent, as from a zero Minimum with Value above it, blanks the box instead
        ' of showing a number.
        If Not Single.IsInfinity(expVal) Then

            Dim formatString As String
            formatString = "{0:F" & roundingValue.ToString & "}"

            ' 10 to the power (log10 20 + 1.5) ≈ 632.46. With scaleFactor 1000 and two decimals,
            ' the box shows "0.63". Value equal to Minimum or Maximum reproduces exactly 20 or
            ' 20000 before scaling.
            textBox.Text = String.Format(formatString, Math.Round(Math.Pow(10, expMin + expVal) / scaleFactor, roundingValue))

        Else

            textBox.Text = ""

        End If

    End Sub

    ''' <summary>
    ''' Parses the text, scales it to tick units and moves the slider there. The Enabled flag
    ''' doubles as an in-range indicator: it is cleared whenever the text cannot be shown exactly on
    ''' the slider.
    ''' </summary>
    Public Shared Sub UpdateTrackBarFromText(ByVal text As String, ByVal trackBar As System.Windows.Forms.TrackBar, ByVal scaleFactor As Integer)

        Try

            ' CSng throws for non-numeric or empty text, which sends control to the Catch block
            ' with the slider left where it was.
            Dim convertedFloatingPointValue As Single = CSng(text)

            convertedFloatingPointValue *= scaleFactor

            ' Math.Round rounds halves to even, so 2.5 ticks becomes 2. A result beyond Integer
            ' range makes CInt throw, which is also caught.
            Dim convertedInteger As Integer = CInt(Math.Round(convertedFloatingPointValue))

            ' Out-of-range input is clamped to the nearest end and the slider is disabled. For
            ' example, "1.5" with scaleFactor 1000 gives 1500, and a Maximum of 1000 pins it at
            ' 1000.
            If (convertedInteger > trackBar.Maximum) Then

                convertedInteger = trackBar.Maximum
                trackBar.Enabled = False

            ElseIf (convertedInteger < trackBar.Minimum) Then

                convertedInteger = trackBar.Minimum
                trackBar.Enabled = False

            Else
                ' Only a value inside Minimum..Maximum re-enables the slider after an earlier
                ' clamp or parse failure.
                trackBar.Enabled = True
            End If

            ' Assigning Value raises the TrackBar's ValueChanged event when the position actually
            ' changes.
            trackBar.Value = convertedInteger

        Catch ex As Exception

            ' Any parse or conversion failure disables the slider without changing its Value.
            trackBar.Enabled = False

        End Try

    End Sub

    ''' <summary>
    ''' Inverse of UpdateTextBoxFromTrackBarLog. It takes log10 of the scaled text and divides by
    ''' the per-tick exponent step to find the tick. Clamping and the Enabled rules match the linear
    ''' version.
    ''' </summary>
    Public Shared Sub UpdateTrackBarFromTextLog(ByVal text As String, ByVal trackBar As System.Windows.Forms.TrackBar, ByVal scaleFactor As Integer)

        Try

            Dim expMin As Single = CType(Math.Log10(trackBar.Minimum), Single)
            Dim expRange As Single = (CType(Math.Log10(trackBar.Maximum), Single) - CType(Math.Log10(trackBar.Minimum), Single)) / (trackBar.Maximum - trackBar.Minimum)

            ' Text that scales to 0 gives negative infinity, handled below. Non-numeric text
            ' throws and is caught.
            Dim valueAsExp As Single = CType(Math.Log10(CType(text, Single) * scaleFactor), Single)

            If Not Single.IsInfinity(valueAsExp) Then

                ' Continuing the example, "0.63246" × 1000 = 632.46, log10 ≈ 2.801, and (2.801 −
                ' 1.301) / (3 / 19980) ≈ 9990. Adding Minimum 20 gives tick 10010. The Integer
                ' conversion rounds to the nearest tick.
                Dim valueInt As Integer = CType((valueAsExp - expMin) / expRange, Integer) + trackBar.Minimum

                ' Values below Minimum or above Maximum on the log scale clamp to the end ticks
                ' and disable the slider, as in the linear version.
                If (valueInt > trackBar.Maximum) Then

                    valueInt = trackBar.Maximum
                    trackBar.Enabled = False

                ElseIf (valueInt < trackBar.Minimum) Then

                    valueInt = trackBar.Minimum
                    trackBar.Enabled = False

                Else

                    trackBar.Enabled = True

                End If

                trackBar.Value = valueInt

            Else

                ' Zero text is reported like a failure: the slider is disabled and its position
                ' kept.
                trackBar.Enabled = False

            End If

        Catch ex As Exception

            ' Any exception from parsing, logarithm or conversion disables the slider without
            ' changing its Value.
            trackBar.Enabled = False

        End Try

    End Sub

#End Region

#Region "Measurement Frequency - Numeric & String Conversion Functions"

    ''' Convert a measurement frequency string to UInt16 numeric
    ''' measurementFrequency - measurement frequency string
    ''' measurementFrequencyUnits - measurement frequency units
    ''' returns the measurement frequency UInt16

    Public Shared Function ConvertMeasurementFrequencyStringToNumeric _
        ( _
            ByVal measurementFrequency As String, _
            ByVal measurementFrequencyUnits As BlueAudio.UserInterfaceBase.MeasurementFrequencyUnits _
        ) As UInt16

        ' A parse or range failure shows a message box and falls through to the final return
        ' rather than propagating.
        Try

            'If the test and measurement frequency units are kHz then
            If (measurementFrequencyUnits = BlueAudio.UserInterfaceBase.MeasurementFrequencyUnits.kHz) Then

                ' For kHz, the text is parsed as Single and scaled to Hz, so "1.5" becomes 1500.
                Dim tmpSingle As Single = CType(measurementFrequency, Single)
                tmpSingle = CSng(tmpSingle * mkHztoHzScaleFactor)
                ' CUShort rounds fractional Hz to the nearest integer and throws for results below
                ' 0 or above 65535, as with "70" kHz.
                Return CUShort(tmpSingle)

            Else 'The test measurement frequency units are Hz

                ' Any unit other than kHz is treated as Hz and converted directly.
                Return CUShort(measurementFrequency)

            End If

        Catch ex As Exception

            MsgBox("Conversion to Unsigned Integer Failed")

        End Try

        ' Nothing for UInt16 is 0, the same value that valid "0" input produces.
        Return Nothing

    End Function

    ''' Convert a measurement frequency string to double
    ''' measurementFrequency - measurement frequency string
    ''' measurementFrequencyUnits - measurement frequency units
    ''' conversionMultiplier - Hz or kHz, the resulting multiplier of the conversion
    ''' returns the measurement frequency double in Hz or kHz as specified by the conversion constant

    Public Shared Function ConvertMeasurementFrequencyStringToDouble _
        ( _
            ByVal measurementFrequency As String, _
            ByVal measurementFrequencyUnits As BlueAudio.UserInterfaceBase.MeasurementFrequencyUnits, _
            ByVal conversionMultiplier As BlueAudio.UserInterfaceBase.MeasurementFrequencyUnits _
        ) As Double

        ' The result is expressed in the unit named by conversionMultiplier. Any value other than
        ' kHz there means Hz.
        Try

            'Initialize the out value
            Dim convertedValue As Double

            'Check the conversion constant
            If (conversionMultiplier = BlueAudio.UserInterfaceBase.MeasurementFrequencyUnits.kHz) Then

                'Check the start frequency units
                If measurementFrequencyUnits = MeasurementFrequencyUnits.Hz Then

                    'Convert the frequency in Hz to kHz
                    convertedValue = CDbl(measurementFrequency) / mkHztoHzScaleFactor

                Else

                    ' Input is already in kHz, so no scaling is needed.
                    convertedValue = CDbl(measurementFrequency)

                End If

            Else

                'Convert frequency value to a double
                convertedValue = CDbl(measurementFrequency)

                'Check the start frequency units
                If measurementFrequencyUnits = MeasurementFrequencyUnits.kHz Then

                    'Convert the frequency in kHz to Hz
                    convertedValue *= mkHztoHzScaleFactor

                End If

            End If

            ' For example, "2.5" kHz with an Hz target returns 2500, and "440" Hz with a kHz
            ' target returns 0.44.
            Return convertedValue

        Catch ex As Exception

            MsgBox("Conversion to Single Failed")

            ' -1 signals failure to callers after the message box.
            Return -1

        End Try

    End Function

    ''' Convert a measurement frequency UInt16 numeric to measurement frequency string
    ''' measurementFrequency - measurement frequency UInt16

    ''' Returns the measurement frequency string in kHz

    Public Shared Function ConvertMeasurementFrequencyNumericToString(ByVal measurementFrequency As UInt16, ByRef uiMeasurementFrequencyUnits As MeasurementFrequencyUnits) As String

        ' Values of 1000 or more are returned as kHz (1500 gives "1.5"). Smaller values are
        ' returned as Hz digits unchanged. uiMeasurementFrequencyUnits is set to the unit used.
        Try

            ' The UInt16 input limits kHz output to at most 65.535. At exactly 1000, the kHz
            ' branch gives "1".
            If measurementFrequency >= mkHztoHzScaleFactor Then

                uiMeasurementFrequencyUnits = MeasurementFrequencyUnits.kHz
                ' "/" is floating-point division here, and ToString uses the current culture's
                ' decimal separator.
                Return (measurementFrequency / mkHztoHzScaleFactor).ToString

            Else

                uiMeasurementFrequencyUnits = MeasurementFrequencyUnits.Hz
                Return measurementFrequency.ToString

            End If


        Catch ex As Exception

            MsgBox("Conversion to String Failed")

        End Try

        ' Reached only when the Try block throws; uiMeasurementFrequencyUnits then keeps its prior
        ' value.
        Return ""

    End Function

    ''' Convert a measurement frequency UInt16 numeric to measurement frequency string
    ''' measurementFrequency - measurement frequency UInt16

    ''' Returns the measurement frequency string In kHz

    Public Shared Function ConvertFrequencyNumericToStringWithMultiplier( _
                ByVal frequencyNumeric As UInt16, _
                ByRef frequencyString As String, _
                ByRef unitsString As String _
        ) As Boolean
        ' Uses the same 1000 Hz threshold as ConvertMeasurementFrequencyNumericToString, but
        ' returns unit text instead of the enum. For example, 999 gives "999" with "Hz" and 1000
        ' gives "1" with "kHz".
        Try

            If frequencyNumeric >= mkHztoHzScaleFactor Then

                frequencyString = (frequencyNumeric / mkHztoHzScaleFactor).ToString
                unitsString = ConversionFunctions.kHzUnitText

            Else

                frequencyString = frequencyNumeric.ToString
                unitsString = ConversionFunctions.HzUnitText

            End If

        Catch ex As Exception

            MsgBox("Conversion to String Failed")

            ' On failure the ByRef outputs keep whatever values they held when the exception
            ' occurred.
            Return False

        End Try

        Return True

    End Function

    ''' Convert a string to double
    ''' valueString - Value string 
    ''' tries to convert string to double
    ''' Returns double.NaN if conversion failed
    Public Shared Function ConvertStringToDouble(ByVal valueString As String) As Double
        ' Callers must test the result with Double.IsNaN, because NaN compares unequal even to
        ' itself.
        Try
            Return CDbl(valueString)

        Catch ex As Exception
            Return Double.NaN
        End Try

    End Function

#End Region

End Class
