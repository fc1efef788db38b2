' Holds identifying strings for a test set and a device under test, plus an error record whose
' code, system error number and message are set only by the constructor and are read through
' read-only properties.
Imports System

<Serializable()> _
Public Structure TestSetInformation
    Public bluetoothAddress As String
    Public serialNumber As String
    Public firmwareVersion As String
End Structure

<Serializable()> _
 Public Structure DutInformation
    Public bluetoothAddress As String
    Public bluetoothFriendlyName As String
End Structure

Public Class TestSetFindError
    Private errCode As UInt16
    Private sysErr As UInt32
    Private exMsg As String

    Public Sub New(ByVal errorCode As UInt16, ByVal systemError As UInt32, ByVal ExplainationMessage As String)
        errCode = errorCode
        sysErr = systemError
        exMsg = ExplainationMessage
    End Sub

    Public ReadOnly Property ErrorCode() As UInt16
        Get
            Return errCode
        End Get
    End Property

    Public ReadOnly Property SystemError() As UInt32
        Get
            Return sysErr
        End Get
    End Property

    Public ReadOnly Property ErrorMessage() As String
        Get
            Return exMsg
        End Get
    End Property

    ''' <summary>
    ''' Builds three labelled lines joined by CR LF, with the system error first, the error code
    ''' second and the message indented by two tabs; for example, system error 5, code 2 and message
    ''' x give "System Error:&lt;tab&gt;5", "Error Code:&lt;tab&gt;2" and
    ''' "Message:&lt;tab&gt;&lt;tab&gt;x".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return String.Format("System Error:{0}{1}{2}Error Code:{3}{4}{5}Message:{6}{7}", ControlChars.Tab, SystemError, vbCrLf, ControlChars.Tab, ErrorCode, vbCrLf, vbTab & vbTab, ErrorMessage)
    End Function
End Class
