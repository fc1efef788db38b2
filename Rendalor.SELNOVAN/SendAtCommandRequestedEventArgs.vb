''' <summary>
''' Carries the AT command text the user asked to send to the device under test.
''' </summary>
Public Class SendAtCommandRequestedEventArgs
    Inherits EventArgs

    Private mAtCommand As String

    Public ReadOnly Property AtCommand() As String
        Get
            Return mAtCommand
        End Get
    End Property

    Public Sub New(ByVal atCommand As String)
        mAtCommand = atCommand
    End Sub

End Class
