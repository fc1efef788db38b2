' Carries a requested measurement mode to event handlers and holds their answer in a writable
' refusal flag, so one object both makes the request and returns the reply.
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio

Public Class MeasurementModeChangeRequestedEventArgs
    Inherits EventArgs

    Private mMeasurementMode As UserInterfaceBase.MeasurementMode
    Private mModeChangeRefused As Boolean  ' This the container's response to the WindowsUserInterface trying to change measurement modes.

#Region "Construction"

    Public Sub New(ByVal measurementMode As UserInterfaceBase.MeasurementMode)
        Me.mMeasurementMode = measurementMode
        ' Defaults to not refused, so the change stands unless a handler sets the flag.
        mModeChangeRefused = False
    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property MeasurementMode() As UserInterfaceBase.MeasurementMode
        Get
            Return Me.mMeasurementMode
        End Get
    End Property

    ''' <summary>
    ''' Any handler may overwrite this, so with several handlers the last value set wins.
    ''' </summary>
    Public Property ModeChangeRefused() As Boolean
        Get
            Return Me.mModeChangeRefused
        End Get
        Set(ByVal Value As Boolean)
            Me.mModeChangeRefused = Value
        End Set
    End Property

#End Region

End Class
