' Exposes two Win32 entry points through platform invoke: one registers for device notifications
' and one gets the class GUID that HID devices use.
Imports Microsoft.VisualBasic
Imports System
Imports System.Windows.Forms
Imports System.Xml.Serialization
Imports System.Runtime.InteropServices

Imports Rendalor.SELNOVAN.MT8855x.TestSet

Public Module HandleUSBModule


    ''' <summary>
    ''' Returns a notification handle, or zero on failure; the filter points to a broadcast
    ''' structure describing which devices to watch.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="RegisterDeviceNotification", CharSet:=CharSet.Auto)> _
    Public Function RegisterDeviceNotification(ByVal hRecipient As IntPtr, ByVal NotificationFilter As IntPtr, ByVal flags As Integer) As IntPtr
    End Function

    <DllImport("hid.dll", EntryPoint:="HidD_GetHidGuid")> _
    Public Sub HidD_GetHidGuid(ByRef HidGuid As Guid)
    End Sub

End Module
