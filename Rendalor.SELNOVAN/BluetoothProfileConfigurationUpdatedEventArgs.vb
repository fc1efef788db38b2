' Carries a Bluetooth profile configuration to event handlers, along with a test case index and a
' validation-failed flag. The configuration is fixed when the instance is built. The index starts
' at 0 and the flag starts False. Both stay writable afterwards, so any code holding the instance
' can change them.
#Region "Imports"

Imports System.ComponentModel
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase

#End Region 'Imports

''' <summary>
''' Event Argument for updating Bluetooth Profile configuration
''' </summary>
Public Class BluetoothProfileConfigurationUpdatedEventArgs

#Region "Members"

    Inherits EventArgs

    ''' <summary>
    ''' Set only by the constructor and exposed through a read-only property, so no later code can
    ''' replace it.
    ''' </summary>
    Private mBluetoothProfileConfiguration As BluetoothProfileConfiguration
    Private mTestCaseIndex As Integer

    ' Indicates whether the user specified device configuration failed a validation test
    Private mValidationFailed As Boolean = False

#End Region 'Members

#Region "Enumerations"

#End Region 'Enumerations

#Region "Constructor"

    Public Sub New(ByVal bluetoothProfileConfiguration As BluetoothProfileConfiguration)
        ' Assigned 0 explicitly, which matches the Integer default; TestCaseIndex reports 0 until
        ' something sets it.
        mTestCaseIndex = 0
        mBluetoothProfileConfiguration = bluetoothProfileConfiguration
    End Sub

#End Region 'Constructor

#Region "Properties"

    Public ReadOnly Property BluetoothProfileConfiguration() As BluetoothProfileConfiguration
        Get
            Return mBluetoothProfileConfiguration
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

    ''' <summary>
    ''' Starts False and changes only through this setter.
    ''' </summary>
    Public Property ValidationFailed() As Boolean
        Get
            Return mValidationFailed
        End Get
        Set(ByVal value As Boolean)
            mValidationFailed = value
        End Set
    End Property

#End Region 'Properties

#Region "Methods"

#End Region 'Methods

End Class
