' Stand-in for the MT8855A instrument class library (simulated test set): event arguments of the test set's events.
Namespace Rendalor.SELNOVAN.MT8855x.TestSet

  Public Class BluetoothConnectionUpdateEventArgs
    Inherits EventArgs
    Public ReadOnly ConnectionState As MT8855.BluetoothConnectionState
    Public Sub New(ByVal state As MT8855.BluetoothConnectionState)
      ConnectionState = state
    End Sub
  End Class

  Public Class BluetoothInquiryUpdateEventArgs
    Inherits EventArgs
    Public ReadOnly InquiryStatus As MT8855.BluetoothInquiryStatus
    Public Sub New(ByVal status As MT8855.BluetoothInquiryStatus)
      InquiryStatus = status
    End Sub
  End Class

  Public Class DutBluetoothInfoUpdateEventArgs
    Inherits EventArgs
    Public ReadOnly DutBluetoothInformation As MT8855.DutBluetoothInfo
    Public Sub New(ByVal info As MT8855.DutBluetoothInfo)
      DutBluetoothInformation = info
    End Sub
  End Class

  Public Class DutInitiatedConnectionRequestEventArgs
    Inherits EventArgs
    Public ReadOnly DutBluetoothAddress As MT8855.BluetoothAddress
    Public Sub New(ByVal address As MT8855.BluetoothAddress)
      DutBluetoothAddress = address
    End Sub
  End Class

  Public Class TestSetStatusReportEventArgs
    Inherits EventArgs
    Public Enum StatusReportType
      NotificationError
      HardwareError
      AnalogueOutputLowImpedance
      AnalogueOutputUnleveled
      KeepAliveTimerExpired
      UiKeyDetected
      Fatal
      FAIL
    End Enum
    Public ReadOnly ReportType As StatusReportType
    Public ReadOnly HardwareErrorCode As UInteger
    Public Sub New(ByVal reportType As StatusReportType, ByVal hardwareErrorCode As UInteger)
      Me.ReportType = reportType : Me.HardwareErrorCode = hardwareErrorCode
    End Sub
  End Class

  ''' <summary>Progress of a firmware load (MT8855.ProgFlashProgress); the one type both the program and the firmware loader name.</summary>
  Public Class FlashUpdateEventArgs
    Inherits EventArgs
    Public ReadOnly Type As Rendalor.SELNOVAN.FirmwareUpdate.FlashUpdateType
    Public ReadOnly CurrentFile As Integer
    Public ReadOnly NumFiles As Integer
    Public ReadOnly Progress As Integer
    Public ReadOnly TestSetSerial As String
    Public Sub New(ByVal type As Rendalor.SELNOVAN.FirmwareUpdate.FlashUpdateType, ByVal currentFile As Integer, ByVal numFiles As Integer, ByVal progress As Integer, ByVal serial As String)
      Me.Type = type : Me.CurrentFile = currentFile : Me.NumFiles = numFiles : Me.Progress = progress : TestSetSerial = serial
    End Sub
  End Class

  Public Enum TestSetCommandId
    None
  End Enum

End Namespace
