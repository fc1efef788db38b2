Imports System.ComponentModel
Imports System.Text

Imports Rendalor.SELNOVAN.MT8855x.TestSet
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio

Public Class DisableOptionForm

#Region "Private variables"

    ''' <summary>
    ''' Set only by the system close command and never reset. It lets the validation handlers stand
    ''' aside so invalid text cannot hold the form open.
    ''' </summary>
    Private mFormIsClosing As Boolean = False

    Private mTestSetSerialNum As String

    ''' <summary>
    ''' A private sorted copy, so the Clear and Add after a request never touch the caller's list.
    ''' </summary>
    Private mEnabledOptions As List(Of UShort)

    Private mOptionNumber As UShort

    Private mOptionNumberEntered As Boolean

#End Region

#Region "Public events"

    ''' <summary>
    ''' Raised synchronously. The handler does the actual disable and must fill in Status and
    ''' EnabledOptions on the args, which are read back once RaiseEvent returns.
    ''' </summary>
    Public Event DisableOptionRequested(ByVal sender As Object, ByVal e As DisableOptionRequestedEventArgs)

#End Region

#Region "Controls"

    Sub New(ByVal testSetSerialNum As String, ByVal enabledOptions As List(Of UShort))

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        'Initialize variables
        mOptionNumberEntered = False

        'Save the serial number of the test set
        mTestSetSerialNum = testSetSerialNum

        ' Make a new copy of the list of enabled options
        mEnabledOptions = New List(Of UShort)
        ' A null list leaves the copy empty, which is shown as "None installed" and disables
        ' input.
        If enabledOptions IsNot Nothing Then
            For Each enabledOption As UShort In enabledOptions
                mEnabledOptions.Add(enabledOption)
            Next
            mEnabledOptions.Sort()
        End If

        'Display enabled options
        DisplayEnabledOptions()

        'Set the controls
        SetControlStates()

    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' These are WM_SYSCOMMAND and SC_CLOSE, covering the title-bar close and Alt+F4.
        If m.Msg = &H112 Then
            If m.WParam.ToInt32 = &HF060 Then
                mFormIsClosing = True
            End If
        End If
        MyBase.WndProc(m)
    End Sub

    Private Sub DisplayEnabledOptions()

        'Display the serial number of the test set
        EnabledOptionsGroupBox.Text = String.Format("Enabled Options for {0}", mTestSetSerialNum)

        If mEnabledOptions Is Nothing OrElse mEnabledOptions.Count = 0 Then

            EnabledOptionsTextBox.Clear()
            EnabledOptionsTextBox.Text = "-" & vbTab & "None installed"

        Else

            'Create an array of strings to store the enabled options
            Dim lineNum As Integer = 0
            Dim enabledOptionLines(mEnabledOptions.Count - 1) As String

            'Loop through the options and add a line for each to the array
            For Each enabledOption As UShort In mEnabledOptions
                enabledOptionLines(lineNum) = String.Format("{0}" & vbTab & "{1}", enabledOption, TestSetOptions.GetDescription(enabledOption))
                lineNum += 1
            Next

            'Display the installed measurements
            EnabledOptionsTextBox.Lines = enabledOptionLines

        End If

    End Sub

    Private Sub SetControlStates()

        OptionNumberTextBox.Enabled = (mEnabledOptions IsNot Nothing AndAlso mEnabledOptions.Count > 0)
        ' Disable needs at least one installed option and a complete option number.
        DisableButton.Enabled = (mEnabledOptions IsNot Nothing AndAlso mEnabledOptions.Count > 0 AndAlso mOptionNumberEntered)

    End Sub

    ''' <summary>
    ''' Disabling the group boxes also disables their child controls for the length of the request.
    ''' </summary>
    Private Sub DisableFormControls()

        EnabledOptionsGroupBox.Enabled = False
        ConfigureOptionGroupBox.Enabled = False
        CloseButton.Enabled = False

    End Sub

    Private Sub EnableFormControls()

        EnabledOptionsGroupBox.Enabled = True
        ConfigureOptionGroupBox.Enabled = True
        CloseButton.Enabled = True

        ' The option list may have changed during the request, so the states are recomputed rather
        ' than simply restored.
        SetControlStates()

    End Sub

    Private Sub HandleTestSetError(ByVal status As MT8855.StatusCode)

        Dim msg As String = String.Empty

        Select Case status

            Case MT8855.StatusCode.NoTestSetFound
                msg = "There is no test set connected"

            Case MT8855.StatusCode.InvalidOptionNumberRequested
                msg = String.Format("{0} is not a valid option number", mOptionNumber)

            ' Each status produces its own message.
            Case MT8855.StatusCode.OptionCannotBeDisabledFirmwareOptionTooOld
                msg = String.Format("Option {0} cannot be disabled because the firmware option in test set {1} is too old", mOptionNumber, mTestSetSerialNum)

            Case MT8855.StatusCode.OptionAlreadyDisabledByUser
                msg = String.Format("Option {0} is already disabled in test set {1}", mOptionNumber, mTestSetSerialNum)

            Case MT8855.StatusCode.ActionFailed
                msg = "The action failed"

            Case Else
                msg = String.Format("Unknown status code: {0}", status.ToString())
        End Select

        MessageBox.Show(msg, "Could Not Disable Option", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

    End Sub

#End Region

#Region "Event callbacks"

    Private Sub OnDisableOptionRequested(ByVal e As DisableOptionRequestedEventArgs)
        RaiseEvent DisableOptionRequested(Me, e)
    End Sub

#End Region

#Region "Control events"

    Private Sub OptionNumberTextBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionNumberTextBox.Enter
        ' False marks that the text is unchanged since focus arrived. Validated then skips
        ' reparsing.
        OptionNumberTextBox.Tag = False
    End Sub

    ''' <summary>
    ''' The number counts as entered only when it passes the key validator and is exactly two
    ''' characters long.
    ''' </summary>
    Private Sub OptionNumberTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionNumberTextBox.TextChanged

        'Set a tag so we can ignore cascaded events
        OptionNumberTextBox.Tag = True

        'Validate the input of the text box
        If TextBoxValidation.OptionNumberKeyPressValidator(OptionNumberTextBox, TextBoxErrorProvider) AndAlso OptionNumberTextBox.Text.Length = 2 Then

            'Set the flag
            mOptionNumberEntered = True

        Else

            'Set the flag
            mOptionNumberEntered = False

        End If

        'Set the states of the controls
        SetControlStates()

    End Sub

    Private Sub OptionNumberTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OptionNumberTextBox.Validating

        'Ignore the validating event if the window is closing
        If mFormIsClosing Then Exit Sub

        'Validate the input of the text box
        If Not TextBoxValidation.OptionNumberValidation(OptionNumberTextBox, TextBoxErrorProvider) Then

            'Invalid input
            e.Cancel = True
        End If

        'Set the states of the controls
        SetControlStates()

    End Sub

    Private Sub OptionNumberTextBox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionNumberTextBox.Validated

        'Ignore the validated event if the window is closing
        If mFormIsClosing Then Exit Sub

        'Check if the TextChanged event was ignored by the other event handlers
        If CBool(OptionNumberTextBox.Tag) = False Then Exit Sub

        ' Validated runs only if Validating was not cancelled, so non-empty text here has already
        ' passed OptionNumberValidation before UShort.Parse.
        If OptionNumberTextBox.Text.Length = 0 Then

            'No input
            mOptionNumberEntered = False

        Else
            'Get the entered option
            mOptionNumber = UShort.Parse(OptionNumberTextBox.Text)

            mOptionNumberEntered = True

        End If

        'Set the states of the controls
        SetControlStates()

    End Sub

    Private Sub DisableButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisableButton.Click

        ' Every path out of this method re-enables the controls, on No and at the end.
        DisableFormControls()

        Dim caption As String = "Disable Option"
        Dim requestArgs As DisableOptionRequestedEventArgs

        'Ask the user if they are sure they want to disable the option
        'Compose the message

        Dim msg As New StringBuilder(String.Format("This will uninstall option {0}.", mOptionNumber))
        msg.Append(vbCrLf)
        msg.Append(vbCrLf)
        msg.Append("It will require re-enabling by option enable code.")
        msg.Append(vbCrLf)
        msg.Append(vbCrLf)
        msg.Append("Are you sure you want to do this?")

        ' Button2 makes No the default, so pressing Enter does not uninstall by accident.
        Dim answer As DialogResult = MessageBox.Show(msg.ToString, caption, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

        If answer = DialogResult.No Then
            EnableFormControls()
            Exit Sub
        End If

        'Create a new instance of the DisableOptionRequestedEventArgs class
        requestArgs = New DisableOptionRequestedEventArgs(mOptionNumber)

        'Raise the event to have it handled in the form that will result in the control being made
        OnDisableOptionRequested(requestArgs)

        'If there was a test set error, handle it
        If requestArgs.Status <> MT8855.StatusCode.NoError Then
            ' Even after an error, the list below is rebuilt from what the handler returned.
            HandleTestSetError(requestArgs.Status)
        End If

        'Clear the enabled options
        mEnabledOptions.Clear()

        ' This list is shown in the handler's order and is not sorted as in the constructor.
        For Each enabledOption As UShort In requestArgs.EnabledOptions
            mEnabledOptions.Add(enabledOption)
        Next

        'Display enabled options
        DisplayEnabledOptions()

        'If no options remain enabled, reset the option number text box
        If mEnabledOptions.Count = 0 Then
            ' Clearing the text raises TextChanged, which resets mOptionNumberEntered.
            OptionNumberTextBox.Text = String.Empty
        End If

        EnableFormControls()

    End Sub

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click

        Me.Close()

    End Sub

#End Region

End Class
