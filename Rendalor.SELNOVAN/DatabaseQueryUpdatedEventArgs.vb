' Event data that carries the DatabaseQuery given to the constructor, plus a ValidationFailed
' flag. The query cannot be changed after construction, so the flag is the only value a receiver
' of the event can alter.
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase

Public Class DatabaseQueryUpdatedEventArgs
    Inherits EventArgs

    Private mDatabaseQuery As DatabaseQuery
    ''' <summary>
    ''' Starts False, so the flag reads as passed unless some code sets it.
    ''' </summary>
    Private mValidationFailed As Boolean = False

    Public ReadOnly Property DatabaseConfiguration() As DatabaseQuery
        Get
            Return mDatabaseQuery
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

    Public Sub New(ByVal databaseQuery As DatabaseQuery)

        mDatabaseQuery = databaseQuery

    End Sub
End Class
