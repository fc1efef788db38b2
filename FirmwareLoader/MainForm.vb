' Finds MT8855A test sets on USB, shows one row per unit with a checkbox, progress bar and status
' label, and writes a chosen update file to the checked units. CheckForUnits closes and rebuilds
' the mTestSets dictionary, then Configure subscribes progress handlers and builds the rows, all
' keyed by serial. LoadButton_Click validates the selection and file, starts one flash routine per
' checked unit, either inline or on the thread pool when the command line contains THREAD, and
' then polls the shared tasks dictionary until every serial is marked done. Progress events pass
' through progUpdate onto the UI thread into UpdateInfo and updateGUI. A unit's load counts as
' failed when its status label does not read END_TEXT once its flash call returns.
Imports Rendalor.SELNOVAN.MT8855x.TestSet
Imports Rendalor.SELNOVAN.FirmwareUpdate

Public Class MainForm

#Region "Definitions"

    ''' <summary>
    ''' Compared against the upper-cased file extension in LoadButton_Click, so these must stay
    ''' upper case; each one selects one of the three flash routines.
    ''' </summary>
    Private Const ArmFileExtension As String = ".HEX"
    Private Const BC05FileExtension As String = ".DFU"
    Private Const AFUFileExtension As String = ".AFU"
    ''' <summary>
    ''' A unit's load counts as successful only when its status label shows exactly this text, which
    ''' updateGUI sets on an AllFilesCopied update.
    ''' </summary>
    Private Const END_TEXT As String = "Finished" 'Text in status panel after completion

    ''' <summary>
    ''' Nothing when the file could not be read, in which case AutoCheckUnits leaves the checkboxes
    ''' as they are.
    ''' </summary>
    Private UpdateSysVersion As String 'System version in update file

    Private CancelLoad As Boolean
    'Interface Options
    Private mTestSets As Dictionary(Of String, MT8855)

    ''' <summary>
    ''' Per-serial row controls rebuilt by Configure; their keys match mTestSets, so every open test
    ''' set must have a row before a load or a lookup fails.
    ''' </summary>
    Private mCheckBox As New Dictionary(Of String, CheckBox)
    Private mProgressBar As Dictionary(Of String, ProgressBar)
    Private mStatus As Dictionary(Of String, Label)

    ''' <summary>
    ''' Latest progress event per serial, written by progUpdate and read by updateGUI on the UI
    ''' thread; recreated at the start of each load.
    ''' </summary>
    Private UpdateInfo As Dictionary(Of String, FlashUpdateEventArgs)
    ''' <summary>
    ''' Completion flag per serial for the current load: False while a unit is still flashing, True
    ''' once its routine returns or if it was not checked. Pool threads set entries, so every access
    ''' is under SyncLock.
    ''' </summary>
    Private tasks As Dictionary(Of String, Boolean) = New Dictionary(Of String, Boolean)

    ''' <summary>
    ''' True for the whole of a load; FormClosing refuses to close while it is set.
    ''' </summary>
    Private LoadingUnits As Boolean

    ''' <summary>
    ''' Set by any flash routine whose unit did not finish; when set, the restart wait after loading
    ''' is skipped.
    ''' </summary>
    Private LoadError As Boolean 'Flag used to determine if load was successful

    ''' <summary>
    ''' Used to re-run updateGUI and ReadText on the UI thread when they are called from a pool
    ''' thread.
    ''' </summary>
    Private Delegate Sub dUpdateGUI(ByVal serial As String)
    Private Delegate Function dReadText(ByVal ctl As Control) As String

#End Region

#Region "Form Methods"

    ''' <summary>
    ''' Closing is cancelled while a load runs; otherwise every open test set is closed and the
    ''' current file path is saved to settings.
    ''' </summary>
    Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        'If Loading unit, do not close just return.
        'Just give user feedback that we cannot close the window at this time
        If LoadingUnits = True Then
            MessageBox.Show("You must wait for firmware loading has finished before you can close the window.", "Firmware Loading", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Setting Cancel keeps the form open, and Exit Sub skips all the shutdown steps below.
            e.Cancel = True
            Exit Sub
        End If

        'Disable Buttons
        Buttons(False)

        'Close Test Sets
        For Each item As KeyValuePair(Of String, MT8855) In mTestSets
            item.Value.Close()
        Next

        'Clear Test Sets List.
        mTestSets.Clear()

        'Save last used Firmware
        My.Settings.Filepath = FilePathTextBox.Text
        My.Settings.Save()

        'Remove Handlers
        RemoveHandlers()

    End Sub

    ''' <summary>
    ''' Order matters: the saved path is restored first so the update file's version can be read,
    ''' and that version must be known before CheckForUnits, because Configure calls AutoCheckUnits,
    ''' which compares it with each unit's version.
    ''' </summary>
    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        'Get Last used Firmware
        If My.Settings.Filepath = "" Then My.Settings.Filepath = Application.StartupPath
        FilePathTextBox.Text = My.Settings.Filepath

        'Get system version just for title.
        Dim versionNumber As System.Version = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version
        Me.Text = String.Format("MT8855A Firmware Loader v{0}.{1}.{2}.{3}", versionNumber.Major, versionNumber.Minor, versionNumber.Build, versionNumber.Revision)

        'Show form to let user see something actually loading.
        Me.Show()
        ' Painting the window before the slow USB discovery in CheckForUnits lets the user see the
        ' form instead of nothing.
        Application.DoEvents()

        'Get Version from Selected Firmware File
        If IO.File.Exists(FilePathTextBox.Text) Then
            GetUpdateFileSysVersion()
        End If

        'Check what units are turned on.
        CheckForUnits()

        'Enable buttons
        Buttons(True)

        'Set focus to file browse
        BrowseButton.Focus()

    End Sub

    Private Sub BrowseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrowseButton.Click
        'Set the initial directory for the file browser
        If IO.Directory.Exists(IO.Path.GetDirectoryName(FilePathTextBox.Text)) Then
            OpenFileDialog.InitialDirectory = IO.Path.GetDirectoryName(FilePathTextBox.Text)
        Else
            OpenFileDialog.InitialDirectory = IO.Directory.GetCurrentDirectory()
        End If
        'Show the file browser, if OK is selected, display the text
        If OpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The chosen path is saved at once, so it survives even if the form is not closed
            ' normally.
            FilePathTextBox.Text = OpenFileDialog.FileName

            'Save last used Firmware
            My.Settings.Filepath = OpenFileDialog.FileName
            My.Settings.Save()

            'Get Version from Selected Firmware File
            GetUpdateFileSysVersion()

            'Auto Check What units to load
            AutoCheckUnits()
        End If
    End Sub

    ''' <summary>
    ''' Reads the package version through the FirmwareUpdate Loader; any status other than Ok leaves
    ''' the version Nothing, which turns off automatic selection.
    ''' </summary>
    Private Sub GetUpdateFileSysVersion()
        Dim loader As New Loader()
        If loader.ReadUpdateFile(FilePathTextBox.Text) = Loader.StatusCode.Ok Then
            UpdateSysVersion = loader.Package.Version
        Else
            UpdateSysVersion = Nothing
        End If
        loader = Nothing
    End Sub

    ''' <summary>
    ''' Runs the whole load on the UI thread: checks selection, connection and file, starts a flash
    ''' per checked unit, waits for all of them, waits for restarts, then rediscovers the units.
    ''' </summary>
    Private Sub LoadButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadButton.Click

        'Check that at least 1 unit is check.
        Dim someUnits As Boolean = False
        For Each item As KeyValuePair(Of String, CheckBox) In mCheckBox
            If item.Value.Checked Then
                someUnits = True
                Exit For
            End If
        Next
        If someUnits = False Then
            MessageBox.Show("Please select some units to load.", "Load Firmware", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        'Check that only valid units selected
        If IsLoadValid() = False Then
            MessageBox.Show("Some selected MT8855A in the list are invalid.", "Load Firmware", MessageBoxButtons.OK, MessageBoxIcon.Error)
            FindUnitsButton_Click(sender, e)
            Exit Sub
        End If

        'Check File exists
        If FilePathTextBox.Text = "" Then
            MessageBox.Show("File path not valid", "Load firmware", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If IO.File.Exists(FilePathTextBox.Text) = False Then
            MessageBox.Show("The " & FilePathTextBox.Text & " file does not exist", "Load firmware", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        'Get file type, must be either .dfu, .hex or .afu file
        Dim fileExt As String = IO.Path.GetExtension(FilePathTextBox.Text).ToUpper

        ' The And chain is true only when the extension matches none of the three accepted types.
        If fileExt <> ArmFileExtension And fileExt <> BC05FileExtension And fileExt <> AFUFileExtension Then
            MessageBox.Show("File is invalid. Must be either .dfu, .hex or .afu file", "Invalid File", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        'Disable run so it can not be pressed while loading
        LoadingUnits = True
        Buttons(False)
        MT8855AGroupBox.Enabled = False
        Application.DoEvents()

        'Reset Error 
        LoadError = False

        'load firmware
        tasks = New Dictionary(Of String, Boolean)
        UpdateInfo = New Dictionary(Of String, FlashUpdateEventArgs)
        For Each item As String In mTestSets.Keys
            SyncLock tasks
                ' The entry is set False before its routine starts, so a unit that finishes
                ' immediately still ends up True rather than being overwritten.
                tasks(item) = False
            End SyncLock
            If mCheckBox(item).Checked Then
                ' With THREAD on the command line, units flash in parallel on the thread pool;
                ' otherwise each flash runs inline one after another, and the wait loop below
                ' finds every entry already True.
                If My.Application.CommandLineArgs.Contains("THREAD") Then
                    Select Case fileExt
                        Case BC05FileExtension
                            System.Threading.ThreadPool.QueueUserWorkItem(New Threading.WaitCallback(AddressOf AsyncBC05Flash), (item))
                        Case ArmFileExtension
                            System.Threading.ThreadPool.QueueUserWorkItem(New Threading.WaitCallback(AddressOf AsyncArmFlash), (item))
                        Case AFUFileExtension
                            System.Threading.ThreadPool.QueueUserWorkItem(New Threading.WaitCallback(AddressOf AsyncBootloadAll), (item))
                    End Select
                Else
                    Select Case fileExt
                        Case BC05FileExtension
                            AsyncBC05Flash(item)
                        Case ArmFileExtension
                            AsyncArmFlash(item)
                        Case AFUFileExtension
                            AsyncBootloadAll(item)
                    End Select
                End If
            Else
                SyncLock tasks
                    tasks(item) = True
                End SyncLock
            End If
        Next

        LoadButton.Text = "Please wait..."

        Dim isDone As Boolean = False

        ' Polls about every millisecond and pumps messages so that progress events, invoked onto
        ' the UI thread by progUpdate, can run; the loop ends once no entry is False.
        Do
            isDone = True
            SyncLock tasks
                For Each item As KeyValuePair(Of String, Boolean) In tasks
                    If item.Value = False Then
                        isDone = False
                    End If
                Next
            End SyncLock
            Threading.Thread.Sleep(1)
            Application.DoEvents()
        Loop Until isDone = True

        'Wait for instruments to restart
        LoadButton.Text = "Instruments Restarting..."

        ' 7500 ms gives the flashed instruments time to reboot before CheckForUnits reconnects to
        ' them.
        If LoadError = False Then Sleep(7500)

        'Check what units are turned on.
        CheckForUnits()

        'Enable button
        MT8855AGroupBox.Enabled = True
        LoadButton.Text = "Load"
        LoadingUnits = False
    End Sub

    'This isn't good so don't use it too much, its more proof of concept
    Private Sub Sleep(ByVal milliseconds As Integer)
        ' Waits while pumping messages so the window keeps painting; it ends once elapsed time
        ' exceeds the requested value, so 7500 returns after a little over 7.5 seconds.
        Dim timer As New System.Diagnostics.Stopwatch()
        timer.Start()
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(1)
        Loop Until timer.ElapsedMilliseconds > milliseconds
    End Sub

    ''' <summary>
    ''' Reads a control's Text from any thread, calling itself again through Invoke when off the UI
    ''' thread.
    ''' </summary>
    Private Function ReadText(ByVal ctl As Control) As String
        If ctl.InvokeRequired Then
            Return CStr(ctl.Invoke(New dReadText(AddressOf ReadText), New Object() {ctl}))
        End If
        Return ctl.Text
    End Function


    ''' <summary>
    ''' Runs on a pool thread or inline; the serial arrives as Object to fit WaitCallback. Success
    ''' is judged by the status label, and the returned code is only used to choose the error
    ''' message.
    ''' </summary>
    Private Sub AsyncBootloadAll(ByVal serialObj As Object)
        Dim serial As String = CType(serialObj, String)

        Dim statusCode As MT8855.StatusCode = mTestSets.Item(serial).BootLoad(ReadText(FilePathTextBox))
        If ReadText(mStatus.Item(serial)) <> END_TEXT Then
            displayError(statusCode, serial, "")
            LoadError = True
        End If

        ' Marked done even after a failure so the wait loop in LoadButton_Click can end.
        SyncLock tasks
            tasks(serial) = True
        End SyncLock
    End Sub
    ''' <summary>
    ''' Maps the three file-related status codes to specific messages and reports every other code
    ''' as a generic failure for the serial; name only appears in the caption and is empty for the
    ''' bootload-all path.
    ''' </summary>
    Private Sub displayError(ByVal StatusCode As Rendalor.SELNOVAN.MT8855x.TestSet.MT8855.StatusCode, ByVal serial As String, ByVal name As String)
        Select Case StatusCode
            Case MT8855.StatusCode.ErrorFileCorrupt
                MessageBox.Show("Update file is corrupt.", "Load " & name & " firmware", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Case MT8855.StatusCode.ErrorFileDoesNotApplyToModel
                MessageBox.Show("The file being loaded is not valid for this TestSet " & serial, "Load " & name & " firmware", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Case MT8855.StatusCode.ErrorFileDoesNotExist
                MessageBox.Show("The file can not be found.", "Load " & name & " firmware", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Case Else
                MessageBox.Show("TestSet " & serial & " failed to load firmware.", "Load " & name & " firmware", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Select
    End Sub

    ''' <summary>
    ''' Same pattern as AsyncBootloadAll but calls BootLoadArm, with errors captioned as Arm
    ''' firmware.
    ''' </summary>
    Private Sub AsyncArmFlash(ByVal serialObj As Object)
        Dim serial As String = CType(serialObj, String)

        Dim statusCode As MT8855.StatusCode = mTestSets.Item(serial).BootLoadArm(ReadText(FilePathTextBox))
        If ReadText(mStatus.Item(serial)) <> END_TEXT Then
            displayError(statusCode, serial, "Arm")
            LoadError = True
        End If

        SyncLock tasks
            tasks(serial) = True
        End SyncLock
    End Sub
    ''' <summary>
    ''' Same pattern as AsyncBootloadAll but calls BootLoadBC05, with errors captioned as BT Radio
    ''' firmware.
    ''' </summary>
    Private Sub AsyncBC05Flash(ByVal serialObj As Object)
        Dim serial As String = CType(serialObj, String)

        Dim statusCode As MT8855.StatusCode = mTestSets.Item(serial).BootLoadBC05(ReadText(FilePathTextBox))
        If ReadText(mStatus.Item(serial)) <> END_TEXT Then
            displayError(statusCode, serial, "BT Radio")
            LoadError = True
        End If

        SyncLock tasks
            tasks(serial) = True
        End SyncLock
    End Sub

    ''' <summary>
    ''' Shows the latest event stored in UpdateInfo for one serial: maps its type to status text,
    ''' sets the bar value and overlays any file counter on the bar.
    ''' </summary>
    Private Sub updateGUI(ByVal serial As String)
        ' Static, so there is one value per unit, kept between calls until an ArmComplete,
        ' BC05complete or AllFilesCopied update for that unit clears it.
        Static infoBySerial As New Dictionary(Of String, String)
        ' Called off the UI thread, it re-runs itself through the unit's progress bar and does
        ' nothing else on that thread.
        If mProgressBar(serial).InvokeRequired Then
            Dim d As New dUpdateGUI(AddressOf updateGUI)
            mProgressBar.Item(serial).Invoke(d, New Object() {serial})
        Else
            Dim text As String = ""
            Dim info As String = ""
            If infoBySerial.ContainsKey(serial) Then info = infoBySerial(serial)
            Dim upd As FlashUpdateEventArgs = UpdateInfo.Item(serial)

            'Status
            Select Case upd.Type
                Case FlashUpdateType.EraseArm
                    text = "Erase Arm"

                Case FlashUpdateType.FlashArm
                    text = "Flash Arm"

                Case FlashUpdateType.InitBC05
                    text = "Init BT Radio"

                Case FlashUpdateType.FlashBC05
                    text = "Flash BT Radio"

                Case FlashUpdateType.ArmComplete
                    info = ""
                    text = "Arm OK"
                Case FlashUpdateType.BC05complete
                    info = ""
                    text = "BT Radio OK"


                ' FileComplete sets only info and leaves text empty, so the label keeps its
                ' previous status; CurrentFile 3 with NumFiles 10 shows "File 3 / 10".
                Case FlashUpdateType.FileComplete
                    info = String.Format("File {0} / {1}", upd.CurrentFile, upd.NumFiles)

                Case FlashUpdateType.AllFilesCopied
                    info = ""
                    text = END_TEXT

                ' Any type not listed above resets the label to Ready.
                Case Else
                    text = "Ready"
            End Select
            infoBySerial(serial) = info

            ' Empty or unchanged text leaves the label alone, so the label is not redrawn for
            ' nothing.
            If (text = "") Or (mStatus.Item(serial).Text = text) Then
                'Don't update as text is the same
            Else
                mStatus.Item(serial).Text = text
            End If

            'Progress Bar
            mProgressBar.Item(serial).Value = CInt(upd.Progress)
            If info <> "" Then
                ' The counter is drawn straight onto the bar's surface and not kept, so the bar's
                ' next repaint erases it until another update draws it again.
                Dim g As Graphics = mProgressBar.Item(serial).CreateGraphics()
                Dim f As Font = mStatus.Item(serial).Font
                Dim sf As Size = TextRenderer.MeasureText(info, f)
                Dim brush As New SolidBrush(Color.DarkBlue)
                ' Centres the text: a 200 by 23 client area with 60 by 15 measured text places it
                ' at (70, 4).
                g.DrawString(info, f, brush, (mProgressBar(serial).ClientSize.Width - sf.Width) / 2, (mProgressBar(serial).ClientSize.Height - sf.Height) / 2)
                brush.Dispose()
                g.Dispose()
            End If
        End If
    End Sub

    Private Sub progUpdate(ByVal sender As MT8855, ByVal e As FlashUpdateEventArgs)
        ' Only progress values that are even or a multiple of 5 get through. For example, 3 and 7
        ' are dropped, while 4, 15 and 25 are shown. Progress from a thread-pool thread (THREAD)
        ' is re-run on the form's UI thread, so UpdateInfo and the controls are only used there.
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of MT8855, FlashUpdateEventArgs)(AddressOf progUpdate), sender, e)
        ElseIf ((CInt(e.Progress) Mod 2) = 0) Or ((CInt(e.Progress) Mod 5) = 0) Then
            ' Stored before the call because updateGUI reads the event from UpdateInfo rather than
            ' taking it as an argument.
            UpdateInfo(e.TestSetSerial) = e
            updateGUI(e.TestSetSerial)
            ' Lets the window repaint during inline flashing, when the UI thread is otherwise busy
            ' inside the flash call.
            Application.DoEvents()
        End If
    End Sub
#End Region

#Region " Interface Methods "
    ''' <summary>
    ''' Subscribes progUpdate to one unit's progress event; Configure calls it once for each open
    ''' unit.
    ''' </summary>
    Private Sub AddHandlers(ByVal serial As String)
        AddHandler mTestSets.Item(serial).ProgFlashProgress, AddressOf progUpdate
    End Sub
    ''' <summary>
    ''' Unsubscribes progUpdate from every unit currently held in mTestSets, so it must run before
    ''' that dictionary is cleared.
    ''' </summary>
    Private Sub RemoveHandlers()
        For Each item As KeyValuePair(Of String, MT8855) In mTestSets
            RemoveHandler item.Value.ProgFlashProgress, AddressOf progUpdate
        Next
    End Sub

    Public Sub ClearTestSetPanels()
        ' Removes rows from last to first so each removal does not shift the indexes still to be
        ' visited.
        For i As Integer = MT8855AFlowLayoutPanel.Controls.Count - 1 To 0 Step -1
            MT8855AFlowLayoutPanel.Controls.Remove(MT8855AFlowLayoutPanel.Controls.Item(i))
        Next
    End Sub


    ''' <summary>
    ''' Subscribes handlers and builds a fresh row per unit; CheckForUnits calls it even after
    ''' failed discovery, so the rows always match mTestSets.
    ''' </summary>
    Public Sub Configure()
        Dim idx As Integer = 0
        For Each item As KeyValuePair(Of String, MT8855) In mTestSets
            AddHandlers(item.Key)
        Next

        'Create resources for each MT8855A
        mCheckBox = New Dictionary(Of String, CheckBox)
        mProgressBar = New Dictionary(Of String, ProgressBar)
        mStatus = New Dictionary(Of String, Label)
        If mTestSets Is Nothing = False Then
            For Each serial As String In mTestSets.Keys
                CreateNewMT8855APanel(serial)
                idx = idx + 1
            Next
        End If

        'Auto Check units
        AutoCheckUnits()
    End Sub
    ''' <summary>
    ''' Ticks each unit whose system version differs from the update file's and clears each one that
    ''' matches; when no version was read, nothing changes.
    ''' </summary>
    Private Sub AutoCheckUnits()
        If UpdateSysVersion Is Nothing = False Then
            For Each item As KeyValuePair(Of String, MT8855) In mTestSets
                If UpdateSysVersion <> item.Value.SystemVersion Then
                    mCheckBox(item.Key).Checked = True
                Else
                    mCheckBox(item.Key).Checked = False
                End If
            Next
        End If
    End Sub

    Private Sub CreateNewMT8855APanel(ByVal serial As String)
        Dim version As String = mTestSets.Item(serial).SystemVersion

        'Create Checkbox
        mCheckBox(serial) = New CheckBox
        ' Every control name puts the serial after the first space, which TestSetUnitPanel_Click
        ' relies on to find the row.
        mCheckBox(serial).Name = "Selected " & serial
        mCheckBox(serial).Text = String.Format("{0}: {1}", serial, version)
        mCheckBox(serial).AutoSize = True
        mCheckBox(serial).TextAlign = ContentAlignment.MiddleLeft
        mCheckBox(serial).Location = New Point(3, 6)

        ' Adds 25 pixels for the check glyph and spacing; the progress bar starts at this x
        ' position.
        Dim checkboxWidth As Integer = TextRenderer.MeasureText(mCheckBox.Item(serial).Text, mCheckBox.Item(serial).Font).Width + 25



        'Create the status label object
        mStatus(serial) = New Label
        mStatus(serial).Name = "Status " & serial
        mStatus(serial).Text = "Ready"
        mStatus(serial).BorderStyle = BorderStyle.None
        mStatus(serial).BackColor = Color.Transparent
        mStatus(serial).TextAlign = ContentAlignment.MiddleLeft
        ' The label takes a quarter of the usable width (flow panel width minus 25); a 425-pixel
        ' panel gives a 100-pixel label at x = 295.
        mStatus(serial).Size = New Size((MT8855AFlowLayoutPanel.Size.Width - 25) / 4, mStatus.Item(serial).Size.Height)
        mStatus(serial).Location = New Point(MT8855AFlowLayoutPanel.Size.Width - 25 - mStatus.Item(serial).Size.Width - 5, 3)
        ' Clicking the label, bar or panel toggles the row's checkbox, so the whole row acts as
        ' one target.
        AddHandler mStatus(serial).Click, AddressOf TestSetUnitPanel_Click

        'Create the progress bar object
        mProgressBar(serial) = New ProgressBar
        mProgressBar.Item(serial).Name = "Progress " & serial
        ' The bar fills the gap between checkbox and label less 10 pixels; with a 425-pixel panel,
        ' a 120-pixel checkbox width and a 100-pixel label it is 170 wide.
        mProgressBar(serial).Size = New Size(MT8855AFlowLayoutPanel.Size.Width - 25 - checkboxWidth - mStatus.Item(serial).Size.Width - 10, mCheckBox(serial).Size.Height)
        mProgressBar(serial).Minimum = 0
        mProgressBar(serial).Maximum = 100
        mProgressBar(serial).Value = 0
        mProgressBar(serial).Location = New Point(checkboxWidth, 3)
        AddHandler mProgressBar(serial).Click, AddressOf TestSetUnitPanel_Click

        'Create a panel
        Dim panel As New Panel
        panel.AutoScroll = False
        panel.Padding = New Padding(0)
        panel.Margin = New Padding(0)
        panel.BorderStyle = BorderStyle.Fixed3D
        panel.BackColor = Color.Beige
        ' The row is 9 pixels taller than the bar to leave room for the 3-pixel top offset and the
        ' border.
        panel.Size = New Size(MT8855AFlowLayoutPanel.Size.Width - 25, mProgressBar(serial).Size.Height + 9)
        panel.Location = New Point(3, 3)
        panel.Name = String.Format("Panel {0}", serial)
        AddHandler panel.Click, AddressOf TestSetUnitPanel_Click

        'Add things to panel
        panel.Controls.Add(mCheckBox(serial))
        panel.Controls.Add(mProgressBar(serial))
        panel.Controls.Add(mStatus(serial))

        'Add the panel to the flow panel
        MT8855AFlowLayoutPanel.Controls.Add(panel)
    End Sub

    ''' <summary>
    ''' Takes the second space-separated word of the clicked control's name as the serial, so
    ''' "Progress 123" toggles the checkbox keyed "123".
    ''' </summary>
    Private Sub TestSetUnitPanel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim control As Control = sender
        'Get Name
        Dim name As String = control.Name

        'Find Serial
        Dim serial As String = name.Split(" "c)(1)

        'Toggle Check
        mCheckBox(serial).Checked = Not mCheckBox(serial).Checked
    End Sub

    ''' <summary>
    ''' False if any checked unit reports no USB connection; unchecked units are not queried.
    ''' </summary>
    Private Function IsLoadValid() As Boolean
        Dim Valid As Boolean = True
        For Each item As KeyValuePair(Of String, CheckBox) In mCheckBox
            If item.Value.Checked Then
                If mTestSets.Item(item.Key).GetUSBConnectedState = False Then
                    Valid = False
                End If
            End If
        Next
        Return Valid
    End Function
    Private Sub FindUnitsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindUnitsButton.Click
        CheckForUnits()
    End Sub
    ''' <summary>
    ''' False shows the wait cursor and disables Browse, Find Units and Load; True restores them.
    ''' Refresh and DoEvents make the change visible before a long call runs on the UI thread.
    ''' </summary>
    Private Sub Buttons(ByVal state As Boolean)
        If state = False Then
            Me.Cursor = Cursors.WaitCursor
            Me.TopLevelControl.Cursor = Cursors.WaitCursor
        Else
            Me.Cursor = Cursors.Default
            Me.TopLevelControl.Cursor = Cursors.Default
        End If
        BrowseButton.Enabled = state
        FindUnitsButton.Enabled = state
        LoadButton.Enabled = state
        Me.Refresh()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Rebuilds the unit list: clears the rows, closes and forgets every open test set, counts
    ''' units with FindTestSets, opens each by index keyed by serial, then Configure recreates
    ''' handlers and rows.
    ''' </summary>
    Private Sub CheckForUnits()
        'Find MT8855As that are active.
        Dim NumTestSets As UInteger
        Dim lastStatus As UShort
        Dim lastError As UInteger
        Dim exceptionMsg As String = ""

        'GUI
        ClearTestSetPanels()
        Buttons(False)

        'Close units and release resources
        If mTestSets Is Nothing = False Then
            RemoveHandlers()
            For Each item As KeyValuePair(Of String, MT8855) In mTestSets
                item.Value.Close()
            Next
            mTestSets.Clear()
        Else
            ' On the first call there is nothing to close, so only an empty dictionary is created.
            mTestSets = New Dictionary(Of String, MT8855)
        End If


        Try
            'Find MT8855As that are active.
            If MT8855.FindTestSets(NumTestSets, lastStatus, lastError, exceptionMsg) = False Then
                'Serious Error
                Dim msg As String = "Failed to read Test Set Information"
                ' Zero values are left out of the message; the status is shown as four hex digits
                ' and the system error as eight, so 5 appears as 0X0005.
                If lastStatus <> 0 Then
                    msg = msg & vbCrLf & String.Format("Error Code: 0X{0:X4}", lastStatus)
                End If

                If lastError <> 0 Then
                    msg = msg & vbCrLf & String.Format("System Error: 0X{0:X8}", lastError)
                End If

                If exceptionMsg Is Nothing = False Then
                    msg = msg & vbCrLf & String.Format("Exception: {0}", exceptionMsg)
                End If
                MessageBox.Show(msg, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

            End If

            ' Exit Try still runs the Finally block, so Configure runs and an empty list is shown.
            If NumTestSets = 0 Then
                MessageBox.Show("No MT8855A found on USB.", "Find Units", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Try
            End If

            ' Units are opened by a byte index; one that fails to open is reported by the serial
            ' looked up from its index and left out of the list.
            For idx As Long = 0 To CLng(NumTestSets) - 1
                Try
                    Dim testSet As MT8855 = New MT8855(CByte(idx))
                    ' A duplicate serial makes Add throw, which the inner Catch reports as a
                    ' failed connection.
                    mTestSets.Add(testSet.Serial, testSet)
                Catch exp As Exception
                    Dim model As String = Nothing
                    Dim serial As String = Nothing

                    MT8855.GetTestSetInformation(CByte(idx), model, serial)
                    MessageBox.Show(String.Format("Unable to connect to MT8855A Bluetooth Audio Test Set Serial: {0}", serial), "Connect to MT8855A", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            Next

        Catch ex As AccessViolationException
            ' Only access violations during discovery are caught here; any other exception leaves
            ' the method after the Finally block has run.
            MessageBox.Show(ex.Message, ex.Source, System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            'Setup GUI
            Configure()
        End Try

        'GUI
        Buttons(True)
    End Sub

#End Region


End Class
