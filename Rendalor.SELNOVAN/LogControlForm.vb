' Dialog for viewing and changing logging state, driven by LogControlArgs in both directions. The
' constructor copies an incoming enabled flag and filter bit mask into check boxes (1 summary, 2
' status, 4 debug print, 8 full details). Each button builds a fresh LogControlArgs with a command
' and raises LoggingControlRequested, so the subscriber does the actual work. OK sends the state
' and filter, then closes; Clear and Read/Save send their commands and leave the dialog open;
' Cancel closes without raising anything.
Option Strict On

Public Class LogControlForm

    Public Sub New(ByVal Args As LogControlArgs)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        LogControlCheckBox.Checked = Args.Enabled

        ' Boxes are only checked here, never unchecked, and bits above 8 are ignored.
        If ((Args.Filter And 1US) <> 0) Then
            LogFilterSummary.Checked = True
        End If

        If ((Args.Filter And 2US) <> 0) Then
            LogFilterStatus.Checked = True
        End If

        If ((Args.Filter And 4US) <> 0) Then
            LogFilterDebugPrint.Checked = True
        End If

        If ((Args.Filter And 8US) <> 0) Then
            LogFilterFullDetails.Checked = True
        End If

    End Sub


    Public Event LoggingControlRequested As LoggingControlRequestedEventHandler
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        Dim Args As New LogControlArgs()
        Args.Cmd = LogControlArgs.LogControlCmd.SetStateAndFilter
        Args.Enabled = LogControlCheckBox.Checked

        ' Assigning 1 or 0 first resets the mask so the Or steps rebuild it from scratch; for
        ' example, summary plus full details gives 1 Or 8 = 9.
        If LogFilterSummary.Checked Then
            Args.Filter = 1
        Else
            Args.Filter = 0
        End If

        If LogFilterStatus.Checked Then
            Args.Filter = Args.Filter Or 2US
        End If

        If LogFilterDebugPrint.Checked Then
            Args.Filter = Args.Filter Or 4US
        End If

        If LogFilterFullDetails.Checked Then
            Args.Filter = Args.Filter Or 8US
        End If

        ' Subscribers run before DialogResult is set and the form closes.
        OnLogControlRequestedUpdate(Args)

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public Delegate Sub LoggingControlRequestedEventHandler(ByVal sender As Object, ByVal e As LogControlArgs)
    ''' <summary>
    ''' With no subscriber attached, RaiseEvent does nothing and the command is dropped.
    ''' </summary>
    Protected Sub OnLogControlRequestedUpdate(ByVal e As LogControlArgs)
        RaiseEvent LoggingControlRequested(Me, e)
    End Sub

    Private Sub ClearLog_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearLog.Click

        Dim Args As New LogControlArgs()
        Args.Cmd = LogControlArgs.LogControlCmd.ClearLogCommand
        OnLogControlRequestedUpdate(Args)

    End Sub

    Private Sub ReadSaveLog_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReadSaveLog.Click

        Dim Args As New LogControlArgs()
        Dim ReadSaveReturnCode As System.Windows.Forms.DialogResult


        DebugLogSaveFileDialog.Title = "Choose/Create a file to save the Debug Log data"
        DebugLogSaveFileDialog.Filter = "MT8855A Logfiles(*.adl)|*.adl"
        DebugLogSaveFileDialog.OverwritePrompt = True
        ReadSaveReturnCode = DebugLogSaveFileDialog.ShowDialog()
        ' The get-log command goes out only after a file is chosen, so Filename is always set when
        ' it is sent.
        If ReadSaveReturnCode = Windows.Forms.DialogResult.OK Then

            Args.Filename = DebugLogSaveFileDialog.FileName
            Args.Cmd = LogControlArgs.LogControlCmd.GetLogCommand
            OnLogControlRequestedUpdate(Args)

        End If


    End Sub

End Class
