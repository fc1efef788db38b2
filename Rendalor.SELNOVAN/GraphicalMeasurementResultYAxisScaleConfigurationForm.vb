''' <summary>
''' A dialog for editing a graph's Y-axis scale: where the reference line sits, its value, and the
''' scale per division. The constructor copies the caller's settings into private fields and shows
''' them rounded according to the units. OKButton_Click parses and rounds both text boxes, clamps
''' the scale to a range chosen by units, maps the combo text back to the enum, stores everything
''' and closes. Callers read the results through the read-only properties once the dialog is gone.
''' If OK never succeeds, those properties still return the values passed to the constructor.
''' </summary>
Public Class GraphicalMeasurementResultYAxisScaleConfigurationForm

#Region "CONSTANTS (Class Declarations)"
	Private Const mReferenceLinePositionTopText As String = "Top"
	Private Const mReferenceLinePositionMiddleText As String = "Middle"
	Private Const mReferenceLinePositionBottomText As String = "Bottom"

	''' <summary>
	''' The dB limits, used for any units other than "%". Out-of-range entries are clamped, not
	''' rejected: 25 becomes 20 and 0.05 becomes 0.1.
	''' </summary>
	Private Const mGraphYAxisScalePerDivisionMax As Single = 20.0F		' dB
	Private Const mGraphYAxisScalePerDivisionMin As Single = 0.1F		' dB

	''' <summary>
	''' The percent limits, paired with three-decimal rounding, so an entry of 0.0004 is stored as
	''' 0.001.
	''' </summary>
	Private Const mGraphYAxisScalePerDivisionPercentMax As Single = 10.0F	' Percent
	Private Const mGraphYAxisScalePerDivisionPercentMin As Single = 0.001F	' Percent

#End Region

#Region "PROPERTIES (Class Declarations)"
	Private mReferenceLinePosition As GraphicalMeasurementResultForm.ReferenceLinePosition
	Private mReferenceLineValue As Double
	Private mScalePerDivision As Double
	''' <summary>
	''' Kept for OKButton_Click, where it picks the rounding precision and the clamp range.
	''' </summary>
	Private mMeasurementUnits As String = ""

	Public ReadOnly Property ReferenceLinePosition() As GraphicalMeasurementResultForm.ReferenceLinePosition
		Get
			Return mReferenceLinePosition
		End Get
	End Property

	Public ReadOnly Property ReferenceLineValue() As Double
		Get
			Return mReferenceLineValue
		End Get
	End Property

	Public ReadOnly Property ScalePerDivision() As Double
		Get
			Return mScalePerDivision
		End Get
	End Property

#End Region

#Region "CONSTRUCTORS (Class Declarations)"
	Public Sub New(ByVal referenceLinePosition As GraphicalMeasurementResultForm.ReferenceLinePosition, ByVal referenceLineValue As Double, ByVal scalePerDivision As Double, ByVal units As String)

		' This call is required by the Windows Form Designer.
		InitializeComponent()

		' Add any initialization after the InitializeComponent() call.
		ReferenceLinePositionComboBox.Items.Clear()
		' OKButton_Click compares the combo text with these same constants, so item text and
		' comparisons must stay identical.
		ReferenceLinePositionComboBox.Items.Add(mReferenceLinePositionTopText)
		ReferenceLinePositionComboBox.Items.Add(mReferenceLinePositionMiddleText)
		ReferenceLinePositionComboBox.Items.Add(mReferenceLinePositionBottomText)

		mReferenceLinePosition = referenceLinePosition
		mReferenceLineValue = referenceLineValue
		mScalePerDivision = scalePerDivision
		mMeasurementUnits = units

		' An enum value outside these three cases leaves the combo text unset.
		Select Case mReferenceLinePosition
			Case GraphicalMeasurementResultForm.ReferenceLinePosition.Top
				ReferenceLinePositionComboBox.Text = mReferenceLinePositionTopText
			Case GraphicalMeasurementResultForm.ReferenceLinePosition.Middle
				ReferenceLinePositionComboBox.Text = mReferenceLinePositionMiddleText
			Case GraphicalMeasurementResultForm.ReferenceLinePosition.Bottom
				ReferenceLinePositionComboBox.Text = mReferenceLinePositionBottomText
		End Select


		' The comparison is exact and case-sensitive. Only "%" gets three decimals, so 1.23456
		' shows as 1.235; anything else shows one decimal.
		If String.Equals(units, "%") Then

			' Load values into the form
			ReferenceLineValueTextBox.Text = CType(Math.Round(mReferenceLineValue, 3), String)
			ScalePerDivisionTextBox.Text = CType(Math.Round(mScalePerDivision, 3), String)
			' Set units for Scale per Division
			ScalePerDivisionUnitsLabel.Text = units
		Else

			' Load values into the form
			ReferenceLineValueTextBox.Text = CType(Math.Round(mReferenceLineValue, 1), String)
			ScalePerDivisionTextBox.Text = CType(Math.Round(mScalePerDivision, 1), String)
			' Set units for Scale per Division
			If String.Equals(units, "dbFS") Or String.Equals(units, "dBV") Or String.Equals(units, "dBr") Then
				ScalePerDivisionUnitsLabel.Text = "dB"
			Else
				ScalePerDivisionUnitsLabel.Text = units.ToString()
			End If
		End If

		' The reference value label always shows the full unit string.
		ReferenceLineValueUnitsLabel.Text = units

	End Sub

#End Region

#Region "EVENTS PROCESSING (Class Declarations)"
	Private Sub OKButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OKButton.Click

		' Locals hold the parsed values so the fields change only after both entries pass. Either
		' failure shows a message and leaves the dialog open with the earlier values intact.
		Dim referenceLineValue As Double = 0
		Dim scalePerDivision As Double = 0

		Try
			' Non-numeric text makes CType throw, which the Catch below turns into a message.
			' Rounding matches the precision shown at load.
			referenceLineValue = CType(ReferenceLineValueTextBox.Text, Double)

			If String.Equals(mMeasurementUnits, "%") Then
				referenceLineValue = Math.Round(referenceLineValue, 3)
			Else
				referenceLineValue = Math.Round(referenceLineValue, 1)
			End If
		Catch ex As Exception
			MessageBox.Show("Invalid value entered for Reference Line value", "Reference Line Value Error", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
			Exit Sub
		End Try

		Try
			' Clamping happens before rounding and gives no message. For example, "0.04" with dB
			' units becomes 0.1.
			scalePerDivision = CType(ScalePerDivisionTextBox.Text, Double)

			If String.Equals(mMeasurementUnits, "%") Then
				If scalePerDivision < mGraphYAxisScalePerDivisionPercentMin Then
					scalePerDivision = mGraphYAxisScalePerDivisionPercentMin
				ElseIf scalePerDivision > mGraphYAxisScalePerDivisionPercentMax Then
					scalePerDivision = mGraphYAxisScalePerDivisionPercentMax
				End If
				scalePerDivision = Math.Round(scalePerDivision, 3)
			Else
				If scalePerDivision < mGraphYAxisScalePerDivisionMin Then
					scalePerDivision = mGraphYAxisScalePerDivisionMin
				ElseIf scalePerDivision > mGraphYAxisScalePerDivisionMax Then
					scalePerDivision = mGraphYAxisScalePerDivisionMax
				End If
				scalePerDivision = Math.Round(scalePerDivision, 1)
			End If

		Catch ex As Exception
			MessageBox.Show("Invalid value entered for Scale per Division value", "Scale per Division Value Error", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
			Exit Sub
		End Try

		' If the text matches no entry, the position keeps its earlier value.
		If ReferenceLinePositionComboBox.Text = mReferenceLinePositionTopText Then
			mReferenceLinePosition = GraphicalMeasurementResultForm.ReferenceLinePosition.Top
		ElseIf ReferenceLinePositionComboBox.Text = mReferenceLinePositionMiddleText Then
			mReferenceLinePosition = GraphicalMeasurementResultForm.ReferenceLinePosition.Middle
		ElseIf ReferenceLinePositionComboBox.Text = mReferenceLinePositionBottomText Then
			mReferenceLinePosition = GraphicalMeasurementResultForm.ReferenceLinePosition.Bottom
		End If

		mReferenceLineValue = referenceLineValue
		mScalePerDivision = scalePerDivision

		' Closing happens only once every value is valid and stored.
		Close()

	End Sub

#End Region

End Class
