''' <summary>
''' This class provides data to the handlers of the <see cref="FormMain.BluetoothConnectionEnableUpdated"/> event
''' </summary>
Public Class BluetoothConnectionEnableUpdatedEventArgs
  Inherits EventArgs

  ''' <summary>
  ''' Both values are set once in the constructor and have no setters, so handlers cannot change
  ''' them.
  ''' </summary>
  Private mBluetoothConnectionEnabled As Boolean
  Private mTestCaseIndex As Integer

  ''' <summary>
  ''' Gets whether Bluetooth connection is to be enabled
  ''' </summary>
  Public ReadOnly Property BluetoothConnectionEnabled As Boolean
    Get
      Return mBluetoothConnectionEnabled
    End Get
  End Property

  ''' <summary>
  ''' Gets an empty <see cref="BluetoothConnectionEnableUpdatedEventArgs"/> object
  ''' </summary>
  Public Shared ReadOnly Property Empty As BluetoothConnectionEnableUpdatedEventArgs
    Get
      ' Builds a new instance on every call, with the connection disabled and test case index 0,
      ' so two Empty results are never the same reference.
      Return New BluetoothConnectionEnableUpdatedEventArgs(False, 0)
    End Get
  End Property

  ''' <summary>
  ''' Gets the index of the test case whose configuration is being updated
  ''' </summary>
  Public ReadOnly Property TestCaseIndex As Integer
    Get
      Return mTestCaseIndex
    End Get
  End Property

  ''' <summary>
  ''' Initializes a new instance of the <see cref="BluetoothConnectionEnableUpdatedEventArgs"/> class
  ''' </summary>
  ''' <param name="bluetoothConnectionEnabled">A value indicating whether the Bluetooth connection is to be enabled</param>
  ''' <param name="testCaseIndex">The index of the test case whose configuration is being updated</param>
  Public Sub New(bluetoothConnectionEnabled As Boolean, testCaseIndex As Integer)
    mBluetoothConnectionEnabled = bluetoothConnectionEnabled
    mTestCaseIndex = testCaseIndex
  End Sub

End Class
