''' <summary>
''' Plain start-up window shown by MainForm while the program starts; MainForm closes it once the
''' application is ready (CloseSplashScreen).
''' </summary>
Public Class SplashForm
    Inherits Form

    Public Sub New()
        Dim titleLabel As New Label

        FormBorderStyle = FormBorderStyle.None
        StartPosition = FormStartPosition.CenterScreen
        ShowInTaskbar = False
        ClientSize = New Size(360, 140)
        BackColor = Color.White
        titleLabel.Dock = DockStyle.Fill
        titleLabel.TextAlign = ContentAlignment.MiddleCenter
        titleLabel.Font = New Font("Arial", 14, FontStyle.Bold)
        titleLabel.Text = String.Format("BlueAudio{0}Version {1}{0}Starting...", vbCrLf, My.Application.Info.Version)
        Controls.Add(titleLabel)
    End Sub

End Class
