' Shows the devices found by a Bluetooth inquiry and lets the user cancel the running inquiry or
' connect to one device; it does no Bluetooth work itself but raises events for its owner. The
' owner calls UpdateList with the current device list and inquiry status. The status sets the
' button mode, and the list box merges rows keyed by address. The action button and a double-click
' act on that mode: cancel mode raises BluetoothInquiryCancelRequested, and connect mode raises
' BluetoothConnectionRequested for the selected row and then closes. Closing is refused while an
' inquiry runs; afterwards it hides the form and resets it for the next search.
Option Explicit On
Option Strict On

Imports Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase
Imports Rendalor.SELNOVAN.MT8855x.TestSet

Public Class DutBluetoothInfoListDisplayForm
    Private mConnectActionButtonText As String = "Connect"
    Private mCancelInquiryActionButtonText As String = "Cancel Inquiry"
    ''' <summary>
    ''' Holds the owner's list by reference, not a copy. It is replaced on every UpdateList call and
    ''' emptied in FormClosing.
    ''' </summary>
    Private mDutBluetoothInfo As List(Of DutBluetoothInfo)
    ''' <summary>
    ''' Set by UpdateButtons from the inquiry status and reset to CancelInquiry here and in
    ''' FormClosing. ActionButton_Click, the double-click handler and FormClosing all branch on it.
    ''' </summary>
    Private mActionButtonMode As ActionButtonMode

    Public Enum ActionButtonMode
        Connect
        CancelInquiry
        Disable
    End Enum

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="title">Form Title</param>
    ''' <param name="dutBluetoothInfo">List of Bluetooth info structs</param>
    Public Sub New(ByVal title As String, ByVal dutBluetoothInfo As List(Of DutBluetoothInfo))
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.Text = title
        mDutBluetoothInfo = dutBluetoothInfo

        ' A new form starts as if an inquiry were running, so the user can cancel but not close.
        mActionButtonMode = ActionButtonMode.CancelInquiry
        ActionButton.Text = mCancelInquiryActionButtonText
        ActionButton.Enabled = True

        CloseButton.Enabled = False

        DutBluetoothInfoListBox.Items.Clear()
        ' Visible is still False inside the constructor, so this adds no rows. Rows appear only
        ' through UpdateList once the form is shown.
        DisplayDutBluetoothInfo(mDutBluetoothInfo)
    End Sub ' New

    Public Event BluetoothConnectionRequested(ByVal sender As Object, ByVal e As BluetoothConnectionRequestedEventArgs)
    Public Event BluetoothInquiryCancelRequested(ByVal sender As Object, ByVal e As EventArgs)

    Private Sub ActionButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ActionButton.Click
        Select Case (mActionButtonMode)
            Case ActionButtonMode.Connect
                ' The form stays open when no list entry matches the selected row, so the user can
                ' pick again.
                If CreateBluetoothConnection() Then
                    Me.Close()
                End If
            Case ActionButtonMode.CancelInquiry
                OnBluetoothInquiryCancelRequested(EventArgs.Empty)
        End Select
    End Sub

    Private Sub CloseButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Creates BluetoothConnectionRequestedEventArgs and raises event
    ''' </summary>
    Private Function CreateBluetoothConnection() As Boolean
        Dim bluetoothConnectionEventArgs As BluetoothConnectionRequestedEventArgs
        Try
            ' The row text is rebuilt as address + tab + friendlyName for each entry. The first
            ' entry that matches the selected row gives the index.
            Dim selectedText As String = CStr(DutBluetoothInfoListBox.SelectedItem)
            Dim selectedIndex As Integer = -1
            For i As Integer = 0 To mDutBluetoothInfo.Count - 1
                If mDutBluetoothInfo(i).address + vbTab + mDutBluetoothInfo(i).friendlyName = selectedText Then
                    selectedIndex = i
                    Exit For
                End If
            Next
            ' When nothing matched, selectedIndex is still -1 and indexing the list throws. The
            ' Catch turns this into a False return.
            bluetoothConnectionEventArgs = New BluetoothConnectionRequestedEventArgs( _
                mDutBluetoothInfo(selectedIndex))
        Catch
            Return False
        End Try
        ' Raised outside the Try, so an exception thrown by a handler is not turned into False and
        ' reaches the caller.
        OnBluetoothConnectionRequested(bluetoothConnectionEventArgs)
        Return True
    End Function

    Private Sub DisplayDutBluetoothInfo(ByVal dutBluetoothInfoArray As List(Of DutBluetoothInfo))

        If Me.Visible Then
            If (Not IsNothing(dutBluetoothInfoArray)) Then
                Dim bluetoothInfo As DutBluetoothInfo
                Dim index As Integer
                For Each bluetoothInfo In dutBluetoothInfoArray
                    ' FindString matches the start of each row, so an entry whose address begins a
                    ' row replaces that row. For example, a later entry with address "00:1A" and a
                    ' new name overwrites the row "00:1A<tab>Headset". Rows are never removed
                    ' here, only replaced or added.
                    index = DutBluetoothInfoListBox.FindString(bluetoothInfo.address)
                    If index = -1 Then
                        DutBluetoothInfoListBox.Items.Add(bluetoothInfo.address + vbTab + bluetoothInfo.friendlyName)
                    Else
                        If bluetoothInfo.address IsNot Nothing Then
                            DutBluetoothInfoListBox.Items(index) = bluetoothInfo.address + vbTab + bluetoothInfo.friendlyName
                        End If
                    End If
                Next
                ' Preselecting the first row lets Connect work without a click, because
                ' CreateBluetoothConnection needs a selected row.
                If DutBluetoothInfoListBox.Items.Count > 0 Then
                    If DutBluetoothInfoListBox.SelectedIndex = -1 Then
                        DutBluetoothInfoListBox.SelectedIndex = 0
                    End If
                End If

            End If
        End If
    End Sub

    Private Sub DutBluetoothInfoListBox_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles DutBluetoothInfoListBox.DoubleClick
        ' A double-click does nothing while an inquiry runs, or when the connect button is
        ' disabled because no devices were found.
        If mActionButtonMode = ActionButtonMode.Connect Then
            If ActionButton.Enabled Then
                If CreateBluetoothConnection() = True Then
                    Me.Close()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' The form is hidden and reused, not disposed. Close() called from code also reports
    ''' UserClosing, so every close through the buttons lands here. Once a search has ended the
    ''' close goes ahead: a closed modal dialog is only hidden, and its owner is enabled again.
    ''' </summary>
    Private Sub DutBluetoothInfoListDisplayForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If (e.CloseReason = CloseReason.UserClosing) Then

            ' Connect mode means the inquiry has ended, so the close goes ahead after the form is
            ' reset to its starting state for reuse.
            If (mActionButtonMode = ActionButtonMode.Connect) Then
                Me.Visible = False
                mActionButtonMode = ActionButtonMode.CancelInquiry
                ActionButton.Text = mCancelInquiryActionButtonText
                ActionButton.Enabled = True
                CloseButton.Enabled = False
            Else
                ' While an inquiry runs, the window's close box is refused; only the cancel path
                ' can end the search.
                e.Cancel = True
            End If
        End If
        ' This runs whenever the form is hidden or really closes. mDutBluetoothInfo holds the caller's list by
        ' reference, so the caller's list is emptied too.
        If Not e.Cancel OrElse Not Me.Visible Then
            mDutBluetoothInfo.Clear()
            DutBluetoothInfoListBox.Items.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Raises the BluetoothConnectionRequestedEvent
    ''' </summary>
    Protected Sub OnBluetoothConnectionRequested(ByVal e As BluetoothConnectionRequestedEventArgs)
        RaiseEvent BluetoothConnectionRequested(Me, e)
    End Sub

    ''' <summary>
    ''' Raises the BluetoothInquiryCancelRequested event
    ''' </summary>
    Protected Sub OnBluetoothInquiryCancelRequested(ByVal e As EventArgs)
        RaiseEvent BluetoothInquiryCancelRequested(Me, e)
    End Sub

    Private Sub UpdateButtons(ByVal inquiryStatus As MT8855.BluetoothInquiryStatus)
        Select Case inquiryStatus
            ' Invalid and unknown statuses leave the buttons and mode unchanged.
            Case MT8855.BluetoothInquiryStatus.Invalid
                Exit Sub
            Case MT8855.BluetoothInquiryStatus.InquiryInProgress
                CloseButton.Enabled = False
                ActionButton.Enabled = True
                mActionButtonMode = ActionButtonMode.CancelInquiry
                ActionButton.Text = mCancelInquiryActionButtonText
            ' The search ended with nothing to connect to, so only Close is usable.
            Case MT8855.BluetoothInquiryStatus.InquiryAborted, _
                 MT8855.BluetoothInquiryStatus.InquirySuccessWithNoResults
                ActionButton.Enabled = False
                CloseButton.Enabled = True
                mActionButtonMode = ActionButtonMode.Connect
                ActionButton.Text = mConnectActionButtonText
            Case MT8855.BluetoothInquiryStatus.InquiryFailure, _
                 MT8855.BluetoothInquiryStatus.InquirySuccessPartial, _
                 MT8855.BluetoothInquiryStatus.InquirySuccess, _
                 MT8855.BluetoothInquiryStatus.InquiryTimeout
                ActionButton.Text = mConnectActionButtonText
                mActionButtonMode = ActionButtonMode.Connect
                ' Connect is enabled only when the new list has entries. For example, a timeout
                ' after two devices were found still allows connecting.
                If (mDutBluetoothInfo.Count > 0) Then
                    ActionButton.Enabled = True
                Else
                    ActionButton.Enabled = False
                End If
                CloseButton.Enabled = True
            Case Else
                Exit Sub
        End Select
    End Sub

    Public Sub UpdateList(ByVal dutBluetoothInfo As List(Of DutBluetoothInfo), ByVal inquiryStatus As MT8855.BluetoothInquiryStatus)
        mDutBluetoothInfo = dutBluetoothInfo
        ' Buttons are updated before the rows so that the count check reads the newly supplied
        ' list.
        UpdateButtons(inquiryStatus)
        DisplayDutBluetoothInfo(mDutBluetoothInfo)
    End Sub
End Class ' DutBluetoothInfoListDisplayForm
