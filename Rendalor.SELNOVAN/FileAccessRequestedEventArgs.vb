''' <summary>
''' Carries a file path through a file-access event, with settable flags for whether the request
''' failed and whether a message should be shown; new instances start with the given path, no
''' failure and the message flag on.
''' </summary>
Public Class FileAccessRequestedEventArgs
    Inherits System.EventArgs

    Private mFilePath As String
    Private mFileRequestFailed As Boolean
    Private mDisplayMessage As Boolean

    Public Property FilePath() As String
        Get
            Return mFilePath
        End Get
        Set(ByVal value As String)
            mFilePath = value
        End Set
    End Property

    ''' <summary>
    ''' Shadows EventArgs.Empty so callers get this type; each call builds a new instance with a
    ''' Nothing path instead of sharing one.
    ''' </summary>
    Public Shared Shadows ReadOnly Property Empty() As FileAccessRequestedEventArgs
        Get
            Return New FileAccessRequestedEventArgs(Nothing)
        End Get
    End Property

    Public Property FileRequestFailed() As Boolean
        Get
            Return mFileRequestFailed
        End Get
        Set(ByVal value As Boolean)
            mFileRequestFailed = value
        End Set
    End Property

    Public Property DisplayMessage() As Boolean
        Get
            Return mDisplayMessage
        End Get
        Set(ByVal value As Boolean)
            mDisplayMessage = value
        End Set
    End Property

    Public Sub New(ByVal filePath As String)
        Me.mFilePath = filePath
        Me.mFileRequestFailed = False
        Me.mDisplayMessage = True
    End Sub
End Class
