Imports Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase

''' <summary>
''' This class provides data to the handlers of the <see cref="FormMain.BluetoothConfigurationUpdated"/> event
''' </summary>
Public Class BluetoothConfigurationUpdatedEventArgs
  Inherits EventArgs

  Private mBluetoothConfiguration As BluetoothConfiguration
  ''' <summary>
  ''' Stays 0 unless set after construction, since the constructor takes only the configuration.
  ''' </summary>
  Private mTestCaseIndex As Integer = 0
  ''' <summary>
  ''' Starts False, so validation counts as passed until someone sets this.
  ''' </summary>
  Private mValidationFailed As Boolean = False

  ''' <summary>
  ''' Gets the new Bluetooth configuration
  ''' </summary>
  Public ReadOnly Property BluetoothConfiguration As BluetoothConfiguration
    Get
      Return mBluetoothConfiguration
    End Get
  End Property

  ''' <summary>
  ''' Gets or sets the index of the test case 
  ''' </summary>
  Public Property TestCaseIndex As Integer
    Get
      Return mTestCaseIndex
    End Get
    Set(value As Integer)
      mTestCaseIndex = value
    End Set
  End Property

  ''' <summary>
  ''' Gets or sets a value indicating whether validation has failed
  ''' </summary>
  Public Property ValidationFailed As Boolean
    Get
      Return mValidationFailed
    End Get
    Set(value As Boolean)
      mValidationFailed = value
    End Set
  End Property

  ''' <summary>
  ''' Only the configuration is fixed here; TestCaseIndex and ValidationFailed stay settable, so any
  ''' holder of this object can change them.
  ''' </summary>
  Public Sub New(bluetoothConfiguration As BluetoothConfiguration)
    mBluetoothConfiguration = bluetoothConfiguration
  End Sub

End Class
