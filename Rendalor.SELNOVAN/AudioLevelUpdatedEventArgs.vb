''' <summary>
''' Event data carrying one audio level reading as text, which of seven measurement points it came
''' from, and a flag telling listeners to clear earlier measurements. The level, the point and the
''' clear flag are fixed when the object is built. ValidationFailed starts False and is the only
''' value that can change afterwards, so a receiver can mark the reading as failed.
''' </summary>
Public Class AudioLevelUpdatedEventArgs
    Inherits System.EventArgs

    Public Enum LevelType
        DutSpeakerLevel
        DutMicrophoneLevel
        TestSetLineOutLevel
        TestSetSpeakerLevel
        TestSetMonitorAnalogueInputLevel
        TestSetMonitorAnalogueOutputLevel
        TestSetMonitorBluetoothLevel
    End Enum

    Private mAudioLevel As String
    Private mAudioLevelType As LevelType
    Private mValidationFailed As Boolean
    Private mClearMeasurements As Boolean

    Public ReadOnly Property AudioLevel() As String
        Get
            Return Me.mAudioLevel
        End Get
    End Property

    Public ReadOnly Property AudioLevelType() As LevelType
        Get
            Return Me.mAudioLevelType
        End Get
    End Property

    Public ReadOnly Property ClearMeasurements() As Boolean
        Get
            Return mClearMeasurements
        End Get
    End Property

    ''' <summary>
    ''' Shadows EventArgs.Empty and builds a new instance on every call, with no level,
    ''' DutSpeakerLevel and no clearing, so a ValidationFailed set on one copy never reaches
    ''' another.
    ''' </summary>
    Public Shared Shadows ReadOnly Property Empty() As AudioLevelUpdatedEventArgs
        Get
            Return New AudioLevelUpdatedEventArgs(Nothing, LevelType.DutSpeakerLevel, False)
        End Get
    End Property

    Public Property ValidationFailed() As Boolean
        Get
            Return Me.mValidationFailed
        End Get
        Set(ByVal value As Boolean)
            Me.mValidationFailed = value
        End Set
    End Property


    Public Sub New(ByVal level As String, ByVal levelType As LevelType, ByVal clearMeasurements As Boolean)
        Me.mAudioLevel = level
        Me.mAudioLevelType = levelType
        Me.mValidationFailed = False
        Me.mClearMeasurements = clearMeasurements
    End Sub

End Class
