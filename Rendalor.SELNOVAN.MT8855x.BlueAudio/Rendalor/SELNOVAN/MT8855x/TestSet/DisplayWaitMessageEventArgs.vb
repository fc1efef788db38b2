' Immutable event data that tells a user interface either to show a wait message with the given
' text or to remove it. Both values are fixed in the constructor and only read afterwards.
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio
Namespace Global.Rendalor.SELNOVAN.MT8855x.TestSet
Public Class DisplayWaitMessageEventArgs
#Region "Private data members"
    Private mAction As DisplayAction
    Private mMessage As String
#End Region

#Region "Enumerations"
    ''' <summary>
    ''' Byte-backed, with Display as 0 and Remove as 1.
    ''' </summary>
    Public Enum DisplayAction As Byte
        Display
        Remove
    End Enum
#End Region


#Region "Public properties"
    ''' <summary>
    ''' Display or remove a wait message on the user inteface
    ''' </summary>
    Public ReadOnly Property Action() As DisplayAction
        Get
            Return mAction
        End Get
    End Property

    ''' <summary>
    ''' Wait message to display
    ''' </summary>
    Public ReadOnly Property Message() As String
        Get
            Return mMessage
        End Get
    End Property
#End Region


#Region "Constructor"
    ''' <summary>
    ''' Neither argument is checked; Message returns whatever was passed in, including Nothing.
    ''' </summary>
    Public Sub New(ByVal action As DisplayAction, ByVal message As String)
        mAction = action
        mMessage = message
    End Sub
#End Region


End Class
End Namespace
