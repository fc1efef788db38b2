' A small dialog for LCD contrast: the track bar starts at the contrast passed to the constructor,
' and each user scroll raises TestSetLcdContrastUpdateRequested with the bar's current value.
' Listeners therefore receive every intermediate value while the user drags, not one value on
' close. The OK button only closes the form, and the form itself never applies or stores the new
' contrast.
Namespace MT8855x.BlueAudio.WindowsUserInterface
Public Class TestSetDisplaySettingsForm
    Private mLcdContrast As Integer

    Public Sub New(ByVal lcdContrast As Integer)
        InitializeComponent()

        mLcdContrast = lcdContrast
        ' TrackBar throws ArgumentOutOfRangeException if lcdContrast is outside its
        ' Minimum–Maximum range; setting Value in code does not raise Scroll, so no event fires
        ' during construction.
        LcdContrastTrackBar.Value = mLcdContrast
    End Sub

    Public Event TestSetLcdContrastUpdateRequested(ByVal sender As Object,
                                                   ByVal e As TestSetLcdContrastUpdateRequestedEventArgs)

    Private Sub LcdContrastTrackBar_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LcdContrastTrackBar.Scroll
        OnTestSetLcdContrastUpdateRequested(New TestSetLcdContrastUpdateRequestedEventArgs(LcdContrastTrackBar.Value))
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        ' Closing raises no final event; the last value listeners saw is the one from the last
        ' scroll.
        Me.Close()
    End Sub

    Protected Sub OnTestSetLcdContrastUpdateRequested(ByVal e As TestSetLcdContrastUpdateRequestedEventArgs)
        RaiseEvent TestSetLcdContrastUpdateRequested(Me, e)
    End Sub
End Class

    Public Class TestSetLcdContrastUpdateRequestedEventArgs
        Inherits EventArgs

        Private mLcdContrast As Integer
        ''' <summary>
        ''' Starts False; a handler may set it, but the form never reads it back.
        ''' </summary>
        Private mValidationFailed As Boolean = False

        Public ReadOnly Property LcdContrast() As Integer
            Get
                Return mLcdContrast
            End Get
        End Property
        Public Property ValidationFailed() As Boolean
            Get
                Return mValidationFailed
            End Get
            Set(ByVal value As Boolean)
                mValidationFailed = value
            End Set
        End Property

        Public Sub New(ByVal lcdContrast As Integer)
            mLcdContrast = lcdContrast
        End Sub
    End Class
End Namespace
