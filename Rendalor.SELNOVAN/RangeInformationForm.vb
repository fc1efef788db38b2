''' <summary>
''' Small owned window beside the test set configuration dialog that lists the manual input ranges
''' offered for the selected analogue input and the peak level each one accepts.
''' </summary>
Public Class RangeInformationForm
    Inherits Form

    Public Enum ManualRangeTypes
        LineInput
        MicInput
    End Enum

    ''' <summary>
    ''' Peak input level of "Range 1" to "Range 9" (TestSetManualInputRange MicPeak50mV to
    ''' LineInPeak10200mV). Range 9 is offered for line input only.
    ''' </summary>
    Private Shared ReadOnly mRangePeakLevels() As String = {"50 mV", "100 mV", "320 mV", "1 V", "2 V", "1.275 V", "2.55 V", "5.1 V", "10.2 V"}

    Private mRangeLabel As New Label
    Private mRangeType As ManualRangeTypes

    Public Event RangeInformationFormClosed(ByVal sender As Object, ByVal e As EventArgs)

    Public Sub New(ByVal rangeType As ManualRangeTypes, ByVal location As Point)
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        ShowInTaskbar = False
        StartPosition = FormStartPosition.Manual
        Me.Location = location
        ClientSize = New Size(190, 170)
        mRangeLabel.Dock = DockStyle.Fill
        mRangeLabel.Padding = New Padding(8)
        Controls.Add(mRangeLabel)
        Me.RangeType = rangeType
    End Sub

    Public Property RangeType() As ManualRangeTypes
        Get
            Return mRangeType
        End Get
        Set(ByVal value As ManualRangeTypes)
            Dim rangeText As New System.Text.StringBuilder
            Dim lastRange As Integer = If(value = ManualRangeTypes.LineInput, 9, 8)

            mRangeType = value
            For i As Integer = 1 To lastRange
                rangeText.AppendLine(String.Format("Range {0}:  {1} peak", i, mRangePeakLevels(i - 1)))
            Next
            mRangeLabel.Text = rangeText.ToString
            Text = If(value = ManualRangeTypes.LineInput, "Line Input Ranges", "Microphone Input Ranges")
        End Set
    End Property

    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        MyBase.OnFormClosed(e)
        RaiseEvent RangeInformationFormClosed(Me, EventArgs.Empty)
    End Sub

End Class
