Public Class WaitForm

    Private Sub WaitForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Every close request, including Close() from code, is cancelled, so this form can only be
        ' hidden; only Windows shutdown/logoff and application exit are let through.
        If e.CloseReason <> System.Windows.Forms.CloseReason.WindowsShutDown AndAlso _
           e.CloseReason <> System.Windows.Forms.CloseReason.ApplicationExitCall Then
            e.Cancel = True
        End If
    End Sub

    Private Sub WaitForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '-- Move the form up a little bit (since it is in the center of the screen anyway)...
        Dim UP_BY_PIXELS = 117
        ' This replaces the designer's CenterScreen position.
        Me.Location = New Point(CInt((Screen.PrimaryScreen.WorkingArea.Width - Me.Width) / 2), _
                                CInt((Screen.PrimaryScreen.WorkingArea.Height - Me.Height) / 2) - UP_BY_PIXELS)
    End Sub
End Class
