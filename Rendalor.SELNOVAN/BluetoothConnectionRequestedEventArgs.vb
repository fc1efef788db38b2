Imports Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase

''' <summary>
''' This class provides data to the handlers of the <see cref="FormMain.BluetoothConnectionRequested"/> event
''' </summary>
Public Class BluetoothConnectionRequestedEventArgs
  Inherits EventArgs

  Private mDutBluetoothInfo As DutBluetoothInfo

  ''' <summary>
  ''' Gets the structure describing the DUT
  ''' </summary>
  Public ReadOnly Property DutBluetoothInfo As DutBluetoothInfo
    Get
      Return mDutBluetoothInfo
    End Get
  End Property

  ''' <summary>
  ''' Gets an empty <see cref="BluetoothConnectionRequestedEventArgs"/> object
  ''' </summary>
  Public Shared ReadOnly Property Empty As BluetoothConnectionRequestedEventArgs
    Get
      ' Builds a new instance on every call, wrapping a default DutBluetoothInfo.
      Return New BluetoothConnectionRequestedEventArgs(New DutBluetoothInfo())
    End Get
  End Property

  Public Sub New(dutBluetoothInfo As DutBluetoothInfo)
    ' Stored as passed, without a null check.
    mDutBluetoothInfo = dutBluetoothInfo
  End Sub

End Class
