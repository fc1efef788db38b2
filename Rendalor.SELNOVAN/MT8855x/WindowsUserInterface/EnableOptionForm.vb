' A dialog for enabling an option on one test set: it shows the options already enabled, collects
' a two-digit option number and an eight-hex-digit enable code, and hands the request to whoever
' handles EnableOptionRequested. The form never talks to the test set itself; the handler fills
' Status and EnabledOptions on the event args, and the form reads them back to report errors and
' redraw the list. Each text box has TextChanged, Validating and Validated handlers that set an
' "entered" flag, and the Enable button is enabled only when both flags are set. A flag set from
' WndProc on a system close lets the form close with invalid input still in a box.
Imports Rendalor.SELNOVAN.MT8855x.TestSet
Namespace MT8855x.WindowsUserInterface
Public Class EnableOptionForm
    ' Used to determine whether form is closing
    Private mFormIsClosing As Boolean = False
    ' Serial number of test set object
    Private mTestSetSerialNum As String
    ' Options enabled for this test set
    Private mEnabledOptions As Collections.Generic.List(Of UShort)
    ' Option number to enable
    Private mOptionNumber As UShort
    ' Determines whether an option number has been entered in the text box
    Private mOptionNumberEntered As Boolean
    ' Option enable code
    Private mEnableCode As UInteger
    ' Determines whether an enable code has been entered in the text box
    Private mEnableCodeEntered As Boolean
    ''' <summary>
    ''' Copies the caller's list and sorts the copy so options show in ascending order; a Nothing
    ''' list leaves it empty, which displays as "None installed". Both flags start False, so Enable
    ''' starts disabled.
    ''' </summary>
    Sub New(ByVal testSetSerialNum As String, ByVal enabledOptions As Collections.Generic.List(Of UShort))
        InitializeComponent()
        mOptionNumberEntered = False
        mEnableCodeEntered = False
        mTestSetSerialNum = testSetSerialNum
        mEnabledOptions = New Collections.Generic.List(Of UShort)

        If Not enabledOptions Is Nothing Then
            For Each enabledOption As UShort In enabledOptions
                mEnabledOptions.Add(enabledOption)
            Next
            mEnabledOptions.Sort()
        End If
        DisplayEnabledOptions()
        SetEnableButtonState()
    End Sub

    ' Add code to WndProc to intercept the system Close (X) button.
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Const WM_SYSCOMMAND As Integer = &H112
        Const SC_CLOSE As Integer = &HF060

        ' Sets the flag before the base handler runs, so the Validating handlers that fire as
        ' focus leaves during the close see it and do not cancel.
        If m.Msg = WM_SYSCOMMAND Then
            If (m.WParam.ToInt32() = SC_CLOSE) Then mFormIsClosing = True
        End If

        ' Still passed on to the base handler, or the close would never happen.
        MyBase.WndProc(m)
    End Sub

    Private Sub DisplayEnabledOptions()
        Dim options() As String
        Dim optionCount As Integer

        EnabledOptionsGroupBox.Text = String.Format("Enabled Options for {0}", mTestSetSerialNum)
        If mEnabledOptions Is Nothing OrElse mEnabledOptions.Count = 0 Then
            EnabledOptionsTextBox.Clear()
            EnabledOptionsTextBox.Text = "-" & vbTab & "None installed"
            Exit Sub
        End If

        optionCount = 0
        ' One line per option, "number<TAB>description", e.g. options 3 and 12 give two lines. The
        ' list is shown in stored order, and it is not re-sorted after an enable request.
        ReDim options(0 To mEnabledOptions.Count - 1)
        For Each optionNumber As UShort In mEnabledOptions
            options(optionCount) = String.Format("{0}" & vbTab & "{1}", optionNumber, TestSetOptions.GetDescription(optionNumber))
            optionCount = optionCount + 1
        Next

        EnabledOptionsTextBox.Lines = options
    End Sub

    Private Sub SetEnableButtonState()
        EnableButton.Enabled = mOptionNumberEntered AndAlso mEnableCodeEntered
    End Sub

    Private Sub DisableFormControls()
        EnabledOptionsGroupBox.Enabled = False
        ConfigureOptionGroupBox.Enabled = False
        CloseButton.Enabled = False
    End Sub

    Private Sub EnableFormControls()
        EnabledOptionsGroupBox.Enabled = True
        ConfigureOptionGroupBox.Enabled = True
        CloseButton.Enabled = True
    End Sub

    ''' <summary>
    ''' Turns a nonzero status from the handler into a warning box; statuses not listed are shown by
    ''' name.
    ''' </summary>
    Private Sub HandleTestSetError(ByVal status As TestSet.MT8855.StatusCode)
        Dim errorMessage As String

        errorMessage = String.Empty

        Select Case status
            Case MT8855.StatusCode.EMPTY
                errorMessage = "There is no test set connected"
            Case MT8855.StatusCode.WRONG_OPT_NO
                errorMessage = String.Format("{0} is not a valid option number", mOptionNumber)
            Case MT8855.StatusCode.FAIL_OPT
                ' {0:X} shows the code in hex without leading zeros, so a code of 255 reads "FF".
                errorMessage = String.Format("{0:X} is not a valid enable code for option {1} in test set {2}", mEnableCode, mOptionNumber, mTestSetSerialNum)
            Case MT8855.StatusCode.ALREADY_OPT
                errorMessage = String.Format("Option {0} is already enabled in test set {1}", mOptionNumber, mTestSetSerialNum)
            Case MT8855.StatusCode.MAX_OPT
                errorMessage = String.Format("Test set {0} cannot store any more options", mTestSetSerialNum)
            Case MT8855.StatusCode.ACTION
                errorMessage = String.Format("The action failed")
            Case Else
                errorMessage = String.Format("Unknown status code: {0}", status.ToString())
        End Select

        MessageBox.Show(errorMessage, "Could Not Enable Option", MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub

    ' Use wrapper method as best practice to raise OptionRequested event
    ' Wrapper method will not throw an exception if invoked when EnableOptionRequested 
    ' does not have any handlers assigned.
    Private Sub OnEnableOptionRequested(ByVal e As EnableOptionRequestedEventArgs)
        ' Runs the handlers synchronously, so Status and EnabledOptions on e are filled in by the
        ' time EnableButton_Click reads them.
        RaiseEvent EnableOptionRequested(Me, e)
    End Sub

    Private Sub OptionNumberTextBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionNumberTextBox.Enter
        ' Tag False means "not typed in since focus arrived", so Validated keeps the stored number
        ' if the user only tabs through.
        OptionNumberTextBox.Tag = False
    End Sub

    Private Sub OptionNumberTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionNumberTextBox.TextChanged
        ' the text change is coming from the user input and not code
        OptionNumberTextBox.Tag = True

        ' The flag needs the validator to pass and exactly two characters, so "5" leaves Enable
        ' disabled while "05" can enable it.
        If TextBoxValidation.OptionNumberKeyPressValidator(OptionNumberTextBox, TextBoxErrorProvider) AndAlso OptionNumberTextBox.Text.Length = 2 Then
            ' Option number input is valid
            mOptionNumberEntered = True
        Else
            ' Option number input is not valid
            mOptionNumberEntered = False
        End If
        SetEnableButtonState()
    End Sub

    Private Sub OptionNumberTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OptionNumberTextBox.Validating
        ' Skipped while closing, so bad input does not keep focus and block the close.
        If mFormIsClosing Then
            Exit Sub
        End If

        If Not TextBoxValidation.OptionNumberValidation(OptionNumberTextBox, TextBoxErrorProvider) Then
            ' Cancelling keeps focus in the box until its text passes validation.
            e.Cancel = True
        End If

        SetEnableButtonState()
    End Sub

    ' When option number text box loses focus, store value
    Private Sub OptionNumberTextBox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionNumberTextBox.Validated
        If mFormIsClosing Then
            Exit Sub
        End If

        ' If nothing was typed since Enter, the value stored earlier stays as it is.
        If CBool(OptionNumberTextBox.Tag) = False Then
            Exit Sub
        End If

        If OptionNumberTextBox.Text.Length = 0 Then
            mOptionNumberEntered = False
        Else
            ' Parsed as decimal, e.g. "07" gives 7; Validated only runs when Validating was not
            ' cancelled.
            mOptionNumber = UShort.Parse(OptionNumberTextBox.Text)
            mOptionNumberEntered = True
        End If
        SetEnableButtonState()
    End Sub

    Private Sub EnableCodeTextBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles EnableCodeTextBox.Enter
        EnableCodeTextBox.Tag = False
    End Sub

    Private Sub EnableCodeTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles EnableCodeTextBox.TextChanged
        ' the text change is coming from the user input and not code
        EnableCodeTextBox.Tag = True

        ' The code must be exactly eight characters, one hex digit per nibble of a UInteger.
        If TextBoxValidation.EnableCodeKeyPressValidator(EnableCodeTextBox, TextBoxErrorProvider) AndAlso EnableCodeTextBox.Text.Length = 8 Then
            ' Enable code is valid
            mEnableCodeEntered = True
        Else
            ' Enable code is not valid
            mEnableCodeEntered = False
        End If
        SetEnableButtonState()
    End Sub

    Private Sub EnableCodeTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles EnableCodeTextBox.Validating
        If mFormIsClosing Then
            Exit Sub
        End If

        If Not TextBoxValidation.EnableCodeValidation(EnableCodeTextBox, TextBoxErrorProvider) Then
            e.Cancel = True
        End If

        SetEnableButtonState()
    End Sub

    ' When enable code text box loses focus, store value
    Private Sub EnableCodeTextBox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles EnableCodeTextBox.Validated
        If mFormIsClosing Then
            Exit Sub
        End If

        ' As with the option number, a focus pass without typing keeps the stored code.
        If CBool(EnableCodeTextBox.Tag) = False Then
            Exit Sub
        End If

        If EnableCodeTextBox.Text.Length = 0 Then
            mEnableCodeEntered = False
        Else
            ' Parsed as hex, e.g. "000000FF" gives 255; eight hex digits fit the UInteger range.
            mEnableCode = UInteger.Parse(EnableCodeTextBox.Text, System.Globalization.NumberStyles.HexNumber)
            mEnableCodeEntered = True
        End If

        SetEnableButtonState()
    End Sub

    Private Sub EnableButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EnableButton.Click
        Dim requestArgs As EnableOptionRequestedEventArgs

        ' Controls stay disabled while the handler runs, so the inputs cannot change and the form
        ' cannot be closed mid-request.
        DisableFormControls()
        requestArgs = New EnableOptionRequestedEventArgs(mOptionNumber, mEnableCode)
        OnEnableOptionRequested(requestArgs)
        ' A zero status means success; any other value is reported, but the list below is
        ' refreshed either way.
        If requestArgs.Status <> 0 Then
            HandleTestSetError(requestArgs.Status)
        End If

        ' The list is replaced with whatever the handler returned, in that order, rather than
        ' adding the new option locally.
        mEnabledOptions.Clear()
        For Each enabledOption As UShort In requestArgs.EnabledOptions
            mEnabledOptions.Add(enabledOption)
        Next

        DisplayEnabledOptions()
        EnableFormControls()
    End Sub

    Private Sub CloseButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Raised by Enable; a handler is expected to set Status, with 0 for success, and
    ''' EnabledOptions on the args.
    ''' </summary>
    Public Event EnableOptionRequested(ByVal sender As Object, ByVal e As EnableOptionRequestedEventArgs)
End Class
End Namespace
