''' <summary>
''' Dialog for viewing and editing two x-axis marker positions and whether the markers are enabled.
''' The constructor rounds the incoming positions and fills the text boxes, the unit labels and the
''' checkbox. The OK handler parses both text boxes and stores the results only if both parse, then
''' closes the form. The caller reads the results through the read-only properties after the dialog
''' closes.
''' </summary>
Public Class GraphicalMeasurementResultMarkerConfigurationForm

    Public ReadOnly Property MarkerAPosition() As Single
        Get
            Return mMarkerAPosition
        End Get
    End Property

    Public ReadOnly Property MarkerBPosition() As Single
        Get
            Return mMarkerBPosition
        End Get
    End Property

    Public ReadOnly Property MarkersEnabled() As Boolean
        Get
            Return mMarkersEnabled
        End Get
    End Property

    Public Sub New(ByVal cursorsEnabled As Boolean, ByVal cursorAXAxisPosition As Double, _
                   ByVal cursorBXAxisPosition As Double, ByVal cursorXAxisUnits As String)
        'You are required to call Me.InitializeComponent() by Microsoft
        Me.InitializeComponent()

        ' Rounds to three decimals before narrowing to Single, so 12.34567 becomes 12.346 and the
        ' text box shows that shorter value.
        mMarkerAPosition = Math.Round(cursorAXAxisPosition, 3)
        mMarkerBPosition = Math.Round(cursorBXAxisPosition, 3)
        mMarkersEnabled = cursorsEnabled

        Me.MarkerAPositionValueUnitsLabel.Text = cursorXAxisUnits
        Me.MarkerBPositionValueUnitsLabel.Text = cursorXAxisUnits

        Me.MarkerAPositionValueTextBox.Text = mMarkerAPosition.ToString
        Me.MarkerBPositionValueTextBox.Text = mMarkerBPosition.ToString
        Me.EnableMarkersCheckBox.Checked = mMarkersEnabled

    End Sub

#Region "User interface control event handlers"

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click

        Dim markerAValue As Single = 0.0
        Dim markerBValue As Single = 0.0

        Try
            ' CType from String throws on unparsable text; the handler then shows a message and
            ' returns, which keeps the dialog open and leaves the properties unchanged.
            markerAValue = CType(MarkerAPositionValueTextBox.Text, Single)
        Catch ex As Exception
            MessageBox.Show("Invalid value entered for Marker A Position value", "Marker A Position Value Error", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Return
        End Try

        Try
            markerBValue = CType(MarkerBPositionValueTextBox.Text, Single)
        Catch ex As Exception
            MessageBox.Show("Invalid value entered for Marker B Position value", "Marker B Position Value Error", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Return
        End Try

        ' The fields are assigned only after both values have parsed, so a bad B value never
        ' leaves A partly updated.
        mMarkerAPosition = markerAValue
        mMarkerBPosition = markerBValue
        mMarkersEnabled = Me.EnableMarkersCheckBox.Checked

        Close()

    End Sub

#End Region

#Region "private variables"

    ''' <summary>
    ''' These hold the constructor values until OK succeeds, so closing the form any other way
    ''' returns the original settings.
    ''' </summary>
    Private mMarkerAPosition As Single
    Private mMarkerBPosition As Single
    Private mMarkersEnabled As Boolean

#End Region

End Class
