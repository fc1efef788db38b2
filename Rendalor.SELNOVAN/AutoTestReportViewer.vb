' Shows an auto test report by loading the given file path into a WebBrowser control. The user can
' then save it, set up the page or print it through the browser's own dialogs. Each button handler
' catches any exception and shows its message in an error box titled after that action, so the
' form stays open.
Imports System.Windows.Forms

Public Class AutoTestReportViewer
    Public Sub New(ByVal xmlFilePath As String)
        Me.InitializeComponent()
        ' Navigate only starts loading, so the constructor can return before the report is shown.
        WebBrowser.Navigate(xmlFilePath)
    End Sub

    Private Sub SaveButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SaveButton.Click
        Try
            WebBrowser.ShowSaveAsDialog()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Save Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub SetupPrinterButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SetupPrinterButton.Click
        Try
            WebBrowser.ShowPageSetupDialog()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Setup Printer", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Public Sub PrintButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintButton.Click
        Try
            WebBrowser.Print()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Print Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
