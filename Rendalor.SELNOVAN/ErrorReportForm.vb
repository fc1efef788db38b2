Imports System.Windows.Forms


Partial Public Class ErrorReportForm
    ' ------------------------------------------------------------------------
    ' PURPOSE: The following function populates the error reporting dialog with the
    '          string contents provided
    ' ARGUMENTS: errorReference - Reference number of the error
    '            errorDescription - Description of the error
    '            errorCorrectiveAction - Corrective action on error
    ' RETURNS: None
    ' ------------------------------------------------------------------------
    Public Sub New(ByVal errorReference As String, ByVal errorDescription As String, ByVal errorCorrectiveAction As String)
        ' Controls exist only after InitializeComponent runs, so it must come before the text
        ' assignments below, which replace the designer placeholder text.
        Call InitializeComponent()

        ' Set error reference string
        ErrorReferenceLabel.Text = "ERROR #" & errorReference

        ' Set error description string
        DescriptionTextBox.Text = errorDescription

        ' Set corrective actions
        CorrectiveActionTextBox.Text = errorCorrectiveAction
    End Sub


    ' ------------------------------------------------------------------------
    ' PURPOSE: The following function closes the error report form when the
    '          OK button is clicked
    ' ARGUMENTS: sender - Control/Form calling the click event
    '            e - Click event arguments
    ' RETURNS: None
    ' ------------------------------------------------------------------------
    Private Sub OKButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OKButton.Click
        ' Enter also reaches this handler through AcceptButton. If the form was shown with
        ' ShowDialog, Close hides it without disposing it.
        Call Me.Close()
    End Sub
End Class
