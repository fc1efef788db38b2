Imports Rendalor.SELNOVAN.MT8855x.TestSet
''' <summary>
''' Turns user interface Bluetooth requests into calls on the active test set, then refreshes the
''' status.
''' </summary>
Public Class ManualTestBTControlEvents

#Region "Fields"

    ' Reference to the user interface object
    Private mUserInterface As UserInterface

    ' Reference to the TestSetContainer object
    Private mTestSetContainer As TestSetContainer
    Private mBlueAudioStatus As BlueAudioStatus

#End Region

#Region "Constructor"

    Public Sub New(ByVal userInterfaceObj As UserInterface, ByVal testSetContainerObj As TestSetContainer, ByVal blueAudioStatusObj As BlueAudioStatus)
        ' Initialize fields
        mUserInterface = userInterfaceObj
        mTestSetContainer = testSetContainerObj
        mBlueAudioStatus = blueAudioStatusObj

        ' Add handlers for events coming from user interface
        AddHandlers()
    End Sub

#End Region

#Region "Setup of Event Handling"

    Private Sub AddHandlers()

        'UI Events
        AddHandler mUserInterface.BluetoothConnectionRequested, AddressOf BluetoothConnectionRequestedEventHandlingMethod
        AddHandler mUserInterface.BluetoothDisconnectionRequested, AddressOf BluetoothDisconnectionRequestedEventHandlingMethod
        AddHandler mUserInterface.BluetoothInquiryRequested, AddressOf BluetoothInquiryRequestedEventHandlingMethod
        AddHandler mUserInterface.BluetoothInquiryCancelRequested, AddressOf BluetoothInquiryCancelRequestedEventHandlingMethod

    End Sub

#End Region

#Region "UserInterface Event Handlers"

    ''' <summary>
    ''' Connect To DUT
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BluetoothConnectionRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As BluetoothConnectionRequestedEventArgs)

        'Test to see if TestSet Connected
        If mTestSetContainer.ActiveTestSet.TestSetConnected = True Then
            ' If the test set is not connected or not compatible, the request is ignored with no
            ' feedback.
            If mTestSetContainer.ActiveTestSet.TestSetCompatibility = MT8855.TestSetCompatibilityStatus.Compatible Then


                Dim dutAddress As New SELNOVAN.MT8855x.TestSet.MT8855.BluetoothAddress
                Dim bluetoothFriendlyName As String

                'Get string and do conversions for BT Address
                If e.DutBluetoothInfo.address IsNot Nothing Then
                    ' Expects at least 12 hex digits with no separators. The first 4 become the
                    ' UInt16, the next 2 the Byte and the last 6 the UInt32. Example:
                    ' "0123456789AB" gives 0x0123, 0x45 and 0x6789AB. A shorter string throws from
                    ' Substring, and non-hex text throws FormatException. Neither is caught here.
                    ' A Nothing address connects with the default-constructed address.
                    dutAddress = New SELNOVAN.MT8855x.TestSet.MT8855.BluetoothAddress( _
                                    System.Convert.ToUInt32(e.DutBluetoothInfo.address.Substring(6, 6), 16), _
                                    System.Convert.ToByte(e.DutBluetoothInfo.address.Substring(4, 2), 16), _
                                    System.Convert.ToUInt16(e.DutBluetoothInfo.address.Substring(0, 4), 16))
                End If

                bluetoothFriendlyName = e.DutBluetoothInfo.friendlyName

                'Connect To DUT
                mTestSetContainer.ActiveTestSet.ConnectToDut(dutAddress, bluetoothFriendlyName)

                'Update BT Config
                Dim bluetoothConfiguration As New SELNOVAN.MT8855x.TestSet.MT8855.BluetoothConfiguration
                'Get MT BT Config
                mTestSetContainer.ActiveTestSet.GetBluetoothConfiguration(bluetoothConfiguration)
                'Convert MT BT Config to UI BT Config
                Dim uiBluetoothConfig As New UserInterfaceBase.BluetoothConfiguration
                ' The configuration is read back after connecting, so the user interface shows the
                ' state after the connect, including ConnectionHistory.
                Convert.Mt8855ToUiBluetoothConfiguration(bluetoothConfiguration, mTestSetContainer.ActiveTestSet.ConnectionHistory, uiBluetoothConfig)
                'Send UI BT Config to User Interface
                mUserInterface.UpdateBluetoothConfiguration(uiBluetoothConfig)


                mBlueAudioStatus.UpdateBlueAudioStatus()
            End If
        End If


    End Sub

    ''' <summary>
    ''' DisConnect From DUT
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BluetoothDisconnectionRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As EventArgs)

        'Test to see if TestSet Connected
        If mTestSetContainer.ActiveTestSet.TestSetConnected = True Then
            If mTestSetContainer.ActiveTestSet.TestSetCompatibility = MT8855.TestSetCompatibilityStatus.Compatible Then


                'Disconnect From DUT
                mTestSetContainer.ActiveTestSet.DisconnectFromDut()

                mBlueAudioStatus.UpdateBlueAudioStatus()


            End If
        End If

    End Sub
    Private Sub BluetoothInquiryRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As EventArgs)

        'Test to see if TestSet Connected
        If mTestSetContainer.ActiveTestSet.TestSetConnected = True Then
            If mTestSetContainer.ActiveTestSet.TestSetCompatibility = MT8855.TestSetCompatibilityStatus.Compatible Then


                'Perform Bluetooth inquiry
                mTestSetContainer.ActiveTestSet.PerformInquiry()

                mBlueAudioStatus.UpdateBlueAudioStatus()
                ' The results form opens only after PerformInquiry returns and the status is
                ' updated.
                mUserInterface.ShowBluetoothInquiryResultsForm()

            End If
        End If

    End Sub
    Private Sub BluetoothInquiryCancelRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As EventArgs)

        ' Unlike the other requests, cancel goes to the active test set without checking
        ' connection or compatibility.
        mTestSetContainer.ActiveTestSet.CancelInquiry()

    End Sub

#End Region

End Class
