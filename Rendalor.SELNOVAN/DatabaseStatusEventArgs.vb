''' <summary>
''' Event data holding one settable flag for whether the database is open, which stays False until
''' set.
''' </summary>
Public Class DatabaseStatusEventArgs
    Inherits EventArgs

    Private mDatabaseOpen As Boolean

    Public Property DatabaseOpen() As Boolean
        Get
            Return mDatabaseOpen
        End Get
        Set(ByVal value As Boolean)
            mDatabaseOpen = value
        End Set
    End Property

End Class
