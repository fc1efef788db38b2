' Event data that hands a TestSetConfiguration to handlers along with a ValidateOnly flag that is
' fixed when the instance is built. TestCaseIndex and ValidationFailed are the only writable
' members, so a handler can report a result back through the same instance the raiser passed in.
Namespace MT8855x.BlueAudio.WindowsUserInterface
    Public Class TestSetConfigurationUpdatedEventArgs
        Inherits EventArgs

        Private mTestSetConfiguration As UserInterfaceBase.TestSetConfiguration
        ''' <summary>
        ''' Stays 0 unless a handler sets it, so reading it after the event cannot tell "index 0"
        ''' from "not set".
        ''' </summary>
        Private mTestCaseIndex As Integer = 0
        Private mValidationFailed As Boolean = False
        Private mValidateOnly As Boolean

        Public ReadOnly Property ValidateOnly As Boolean
            Get
                Return mValidateOnly
            End Get
        End Property

        Public ReadOnly Property TestSetConfiguration() As UserInterfaceBase.TestSetConfiguration
            Get
                Return mTestSetConfiguration
            End Get
        End Property

        Public Property TestCaseIndex() As Integer
            Get
                Return mTestCaseIndex
            End Get
            Set(ByVal value As Integer)
                mTestCaseIndex = value
            End Set
        End Property

        Public Property ValidationFailed() As Boolean
            Get
                Return mValidationFailed
            End Get
            Set(ByVal value As Boolean)
                mValidationFailed = value
            End Set
        End Property


        ''' <summary>
        ''' ValidateOnly is False when the caller omits it; the configuration reference is kept as
        ''' given.
        ''' </summary>
        Public Sub New(ByVal testSetConfiguration As UserInterfaceBase.TestSetConfiguration, Optional ByVal ValidateOnly As Boolean = False)
            mTestSetConfiguration = testSetConfiguration
            mValidateOnly = ValidateOnly
        End Sub
    End Class
End Namespace
