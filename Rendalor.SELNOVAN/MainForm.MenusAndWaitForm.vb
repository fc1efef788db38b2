Option Strict On
Option Explicit On

Imports System.IO
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio
Imports Rendalor.SELNOVAN.MT8855x.BlueAudio.UserInterfaceBase


Partial Class MainForm
  Inherits System.Windows.Forms.Form

#Region "Form Routines"

  ''' <summary>
  ''' Initializes the database search query values.
  ''' </summary>
  Private Sub InitDatabaseQuery()
    ' Both dates are built as day/month/year with no zero padding and do not depend on the current
    ' culture. AddMonths(-3) clamps to the last valid day, so the 31st maps to the 30th when the
    ' month three back has 30 days.
    Dim dateAccumulator As DateTime

    ' search values
    dateAccumulator = DateTime.Today
    mDatabaseQuery.ToDate = String.Format("{0}/{1}/{2}", dateAccumulator.Day, dateAccumulator.Month, dateAccumulator.Year)
    dateAccumulator = dateAccumulator.AddMonths(-3)
    mDatabaseQuery.FromDate = String.Format("{0}/{1}/{2}", dateAccumulator.Day, dateAccumulator.Month, dateAccumulator.Year)

    ' The address stack starts empty for each new query.
    mDatabaseQuery.DUTBluetoothAddresses = New Stack(Of String)
  End Sub

  ''' <summary>
  ''' Handles the MainForm Closing event.
  ''' </summary>
  ''' <param name="sender">Object, this object's reference</param>
  ''' <param name="e">EventArgs, event arguments</param>
  Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
    ' The FormClosingEventArgs are passed on unchanged, so the receiver can set Cancel to keep the
    ' form open.
    OnCloseRequested(e)
  End Sub


  ''' <summary>
  ''' Handles the MainForm Load event.
  ''' </summary>
  ''' <param name="sender">Object, this object's reference</param>
  ''' <param name="e">EventArgs, event arguments</param>
  Private Sub MainForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

    ' arrange child windows
    TileWindows(True)

    ' not really a good UI but keeps code operational
    mMeasurementControlForm.Show()
    mFrequencyResponseMeasurementResultForm.Show()
    mFFTMeasurementResultForm.Show()
    mThdPlusNvsLevelMeasurementResultForm.Show()
    mThdPlusNvsFrequencyMeasurementResultForm.Show()
    mNumericMeasurementResultsForm.Show()

    ' Set only after the initial tiling and the Show calls. Resize events raised during Load
    ' therefore skip TileWindows.
    mLoadComplete = True

    ' post a message to the window thread, when the window comes up, the message will be processed.
    Me.BeginInvoke(New delCheckForTestSets(AddressOf OnCheckForTestSets))

  End Sub

  ''' <summary>
  ''' Handles the MainForm Resize event.
  ''' </summary>
  ''' <param name="sender">Object, this object's reference</param>
  ''' <param name="e">EventArgs, event arguments</param>
  Private Sub MainForm_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
    ' Resize can fire before Load has finished; tiling waits until then.
    If mLoadComplete Then
      ' form has been loaded, children can be tiled.
      TileWindows(False)
    End If
  End Sub

#End Region

#Region "Menu and Tool Strip Routines"

#Region "Event Handling Methods"

  ''' <summary>
  ''' Handles the Measurement Control Form's Measurement Configuration Updated event.
  ''' </summary>
  ''' <param name="sender">Object, event source object reference</param>
  ''' <param name="e">MeasurementConfigurationUpdatedEventArgs, event arguments</param>
  Private Sub MeasurementConfigurationUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As MeasurementConfigurationUpdatedEventArgs)

    ' raise event to UI Controller
    OnMeasurementConfigurationUpdated(e)

  End Sub

  ''' <summary>
  ''' Handles the Measurement Control Window ToolStripMenu Item Click state.
  ''' </summary>
  ''' <param name="sender">Object, this object's reference.</param>
  ''' <param name="e">EventArgs, event arguments.</param>
  Private Sub MeasurementControlWindowToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MeasurementControlWindowToolStripMenuItem.Click
    ' menuitem has been clicked, handle state change
    If MeasurementControlWindowToolStripMenuItem.Checked Then
      ' Visibility follows the menu item's Checked state as it stands when Click is raised.
      mMeasurementControlForm.Visible = True   ' show the form
    Else
      mMeasurementControlForm.Visible = False          ' hide the form
    End If

    ' adjust output window
    TileWindows(False)

  End Sub


  ''' <summary>
  ''' Handles the Measurement Control Form's Measurement Mode Change Requested event.
  ''' </summary>
  ''' <param name="sender">Object, the event source object reference</param>
  ''' <param name="e">MeasurementModeChangeRequestedEventArgs, event arguments</param>
  Private Sub MeasurementModeChangeRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As MeasurementModeChangeRequestedEventArgs)
    OnMeasurementModeChangeRequested(e)
  End Sub

  ''' <summary>
  ''' Handles the Menu Item Click event to change the MT8855A display settings.
  ''' </summary>
  ''' <param name="sender">Object, this object's reference.</param>
  ''' <param name="e">EventArgs, event arguments.</param>
  Private Sub MT8855ADisplaySettingsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MT8855ALcdSettingsToolStripMenuItem.Click

    ' specify display settings form with callback for state updates
    Dim dutSettingsForm As TestSetDisplaySettingsForm = New TestSetDisplaySettingsForm(mTestSetConfiguration.lcdContrast)
    ' The handler is attached before ShowDialog, so contrast requests are forwarded while the
    ' modal dialog is open.
    AddHandler dutSettingsForm.TestSetLcdContrastUpdateRequested, AddressOf TestSetLcdContrastUpdateRequestedHandlingMethod

    ' ShowDialog blocks until the dialog closes, so the reference is cleared only afterwards.
    dutSettingsForm.ShowDialog()
    dutSettingsForm.Dispose()

    dutSettingsForm = Nothing

  End Sub

  ''' <summary>
  ''' Handles the firmware update menu item click, calls to popup the firmware downloadform
  ''' </summary>
  ''' <param name="sender">Object, this object's reference.</param>
  ''' <param name="e">EventArgs, event arguments.</param>
  Private Sub MT8855AFirmwareUpdateToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MT8855AFirmwareUpdateToolStripMenuItem.Click
    OnDisplayFirmwareLoader()
  End Sub

  ''' <summary>
  ''' Handles the Numeric Measurement Result Window Click state.
  ''' </summary>
  ''' <param name="sender">Object, this object's reference.</param>
  ''' <param name="e">EventArgs, event arguments.</param>
  Private Sub NumericalMeasurementResultsWindowToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles NumericalMeasurementResultsWindowToolStripMenuItem.Click
    ' menuitem has been clicked, handle state change
    If NumericalMeasurementResultsWindowToolStripMenuItem.Checked Then
      ' This follows the menu check, and the result is stored for later tiling.
      mNumericMeasurementResultsForm.Visible = True   ' show the form
    Else
      mNumericMeasurementResultsForm.Visible = False          ' hide the form
    End If

    ' remember visibility state
    mNumericFormVisibleState = mNumericMeasurementResultsForm.Visible

    ' adjust output window
    TileWindows(False)

  End Sub

  ''' <summary>
  ''' Handles the MenuItem Click event for requesting a preset on the instrument.
  ''' </summary>
  ''' <param name="sender">Object, this object's reference</param>
  ''' <param name="e">EventArgs, event arguments</param>
  Private Sub PresetInstrumentToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PresetInstrumentToolStripMenuItem.Click
    RaiseEvent PresetInstrumentRequested(sender, e)
  End Sub

  ''' <summary>
  ''' Handles the toolstrip's Run Once button click event
  ''' </summary>
  ''' <param name="sender">Object, this object's reference.</param>
  ''' <param name="e">EventArgs, event arguments.</param>
  Private Sub RunOnceToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RunOnceToolStripButton.Click

    ' disable button preventing excessive presses
    RunOnceToolStripButton.Enabled = False

    ' signal to start the test sequence once
    Dim stateRequest As TestSequenceExecutionStateChangeRequestedEventArgs
    ' This handler never re-enables the button. Only the requested state change is raised from
    ' here.
    stateRequest = New TestSequenceExecutionStateChangeRequestedEventArgs(TestSequenceExecutionState.RunOnce)
    OnTestSequenceExecutionStateChangeRequested(stateRequest)

  End Sub

  ''' <summary>
  ''' Handles the toolstrip's Run Continuous button click event.
  ''' </summary>
  ''' <param name="sender">Object, this object's refernce.</param>
  ''' <param name="e">EventArgs, event arguments.</param>
  Private Sub RunContinuousToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RunContinuousToolStripButton.Click

    ' disable button preventing excessive presses
    RunContinuousToolStripButton.Enabled = False

    ' signal to start the test sequence continuously
    Dim stateRequest As TestSequenceExecutionStateChangeRequestedEventArgs
    ' Running repeats the sequence until a Stopped request arrives.
    stateRequest = New TestSequenceExecutionStateChangeRequestedEventArgs(TestSequenceExecutionState.Running)
    OnTestSequenceExecutionStateChangeRequested(stateRequest)

  End Sub

  ''' <summary>
  ''' Handles the toolstrip's Calibration button click event.
  ''' </summary>
  ''' <param name="sender">Object, this object's reference.</param>
  ''' <param name="e">EventArgs, event arguments.</param>
  Private Sub CalibrateToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CalibrateToolStripButton.Click

    ' disable button preventing excessive presses
    CalibrateToolStripButton.Enabled = False

    ' change cursor to wait, calibration will take several moments
    Me.TopLevelControl.Cursor = Cursors.WaitCursor

    ' write a pass through to the test sequencer
    OnPassThroughCalibrationRequested()

    ' reset cursor
    Me.TopLevelControl.Cursor = Cursors.Default

  End Sub

  ''' <summary>
  ''' Handles the MeasurementControlForm's AT Command Requested event.
  ''' </summary>
  ''' <param name="sender">Object, the event source object reference</param>
  ''' <param name="e">SendAtCommandRequestedEventArgs, event arguments</param>
  Private Sub SendATCommandRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As SendAtCommandRequestedEventArgs)
    OnSendAtCommandRequested(e)
  End Sub

  ''' <summary>
  ''' Handles the toolstrip's Stop button click event.
  ''' </summary>
  ''' <param name="sender">Object, this object's reference.</param>
  ''' <param name="e">EventArgs, event arguments.</param>
  Private Sub StopToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles StopToolStripButton.Click

    ' disable button preventing excessive presses
    StopToolStripButton.Enabled = False

    ' signal to stop the test sequence
    Dim stateRequest As TestSequenceExecutionStateChangeRequestedEventArgs
    ' Stop is disabled the same way, so a second press cannot raise another Stopped request from
    ' this button.
    stateRequest = New TestSequenceExecutionStateChangeRequestedEventArgs(TestSequenceExecutionState.Stopped)
    OnTestSequenceExecutionStateChangeRequested(stateRequest)

  End Sub

  ''' <summary>
  ''' Handles the UIControler's Test Case Loop Counter Updated notification event.
  ''' </summary>
  ''' <param name="sender">Object, the event source object reference</param>
  ''' <param name="testCaseIndex">Integer, index of test case that was updated</param>
  ''' <param name="loopCount">Integer, number of times the test case has been executed</param>
  Private Sub TestCaseLoopCounterUpdatedEventHandlingMethod(ByVal sender As Object, ByVal testCaseIndex As Integer, ByVal loopCount As Integer)
    OnTestCaseLoopCounterUpdated(testCaseIndex, loopCount)
  End Sub

  ''' <summary>
  ''' Handles the UIController's Test Plan Add Test Case Requested event.
  ''' </summary>
  ''' <param name="sender">Object, the event source object reference</param>
  ''' <param name="e">EventArgs, event arguments</param>
  Private Sub TestPlanAddTestCaseRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As EventArgs)
    OnTestPlanAddTestCaseRequested(e)
  End Sub

  ''' <summary>
  ''' Handles the UIController's Test Plan Duplicate Test Case Requested event.
  ''' </summary>
  ''' <param name="sender">Object, the event source object reference</param>
  ''' <param name="e">TestPlanDuplicateTestCaseRequestedEventArgs, event arguments</param>
  Private Sub TestPlanDuplicateTestCaseRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As TestPlanDuplicateTestCaseRequestedEventArgs)
    OnTestPlanDuplicateTestCaseRequested(e)
  End Sub

  ''' <summary>
  ''' Handles the UIController's Test Plan Edit Test Case Requested event.
  ''' </summary>
  ''' <param name="sender">Object, the event source object reference</param>
  ''' <param name="e">TestPlanEditTestCaseRequestedEventArgs, event arguments</param>
  Private Sub TestPlanEditTestCaseRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As TestPlanEditTestCaseRequestedEventArgs)
    OnTestPlanEditTestCaseRequested(e)
  End Sub

  ''' <summary>
  ''' Handles the UIController's EditTestPlanRequested event.
  ''' </summary>
  ''' <param name="sender">Object, the event source object reference</param>
  ''' <param name="e">TestPlanEditTestPlanRequestedEventArgs, event arguments</param>
  Private Sub TestPlanEditTestPlanRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As TestPlanEditTestPlanRequestedEventArgs)
    OnTestPlanEditTestPlanRequested(e)
  End Sub

  ''' <summary>
  ''' Handles the UIController's Test Plan Remove Test Case Requested event.
  ''' </summary>
  ''' <param name="sender">Object, the event source object reference</param>
  ''' <param name="e">TestPlanRemoveTestCaseRequestedEventArgs, event arguments</param>
  Private Sub TestPlanRemoveTestCaseRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As TestPlanRemoveTestCaseRequestedEventArgs)
    OnTestPlanRemoveTestCaseRequested(e)
  End Sub

  ''' <summary>
  ''' Handles the Test Sequence Execution State Change Requested event.
  ''' </summary>
  ''' <param name="sender">Object, the event source object reference</param>
  ''' <param name="e">TestSequenceExecutionStateChangeRequestedEventArgs, event arguments</param>
  Private Sub TestSequenceExecutionStateChangeRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As TestSequenceExecutionStateChangeRequestedEventArgs)
    OnTestSequenceExecutionStateChangeRequested(e)
  End Sub

  ''' <summary>
  ''' Handles the Pass Through Calibration Reqested event.
  ''' </summary>
  ''' <param name="sender">Object, the event source object reference.</param>
  ''' <param name="e">EventArgs, event arguments.</param>
  Private Sub PassThroughCalibrationRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As EventArgs)
    OnPassThroughCalibrationRequested()
  End Sub

  ''' <summary>
  ''' Handles the Test Set Configuration Updated event.
  ''' </summary>
  ''' <param name="sender">Object, the event source object reference</param>
  ''' <param name="e">TestSetConfigurationUpdatedEventArgs, event arguments</param>
  Private Sub TestSetConfigurationUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As TestSetConfigurationUpdatedEventArgs)
    OnTestSetConfigurationUpdated(e)
  End Sub

  ''' <summary>
  ''' Handles the TestSetDisplaySettingsForm's TestSetLcdContrastUpdateRequested event.
  ''' </summary>
  ''' <param name="sender">Object, the event source object reference</param>
  ''' <param name="e">TestSetLcdContrastUpdateRequestedEventArgs, event arguments</param>
  Private Sub TestSetLcdContrastUpdateRequestedHandlingMethod(ByVal sender As Object, ByVal e As TestSetLcdContrastUpdateRequestedEventArgs)
    OnTestSetLcdContrastUpdateRequested(e)
  End Sub

  ''' <summary>
  ''' Handles the Test Set Monitor audio Level Updated event.
  ''' </summary>
  ''' <param name="sender">Object, the event source object reference</param>
  ''' <param name="e">AudioLevelUpdatedEventArgs, event arguments</param>
  Private Sub TestSetMonitorLevelUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As AudioLevelUpdatedEventArgs)
    OnTestSetMonitorLevelUpdated(e)
  End Sub


  ''' <summary>
  ''' Handles the Test Set Output audio Level Updated event.
  ''' </summary>
  ''' <param name="sender">Object, the event source object reference</param>
  ''' <param name="e">AudioLevelUpdatedEventArgs, event arguments</param>
  Private Sub TestSetOutputLevelUpdatedEventHandlingMethod(ByVal sender As Object, ByVal e As AudioLevelUpdatedEventArgs)
    OnTestSetOutputLevelUpdated(e)
  End Sub

#End Region

  ''' <summary>
  ''' Arranges the child windows in the workspace.
  ''' </summary>
  ''' <param name="allWindows">Boolean, indicates if widths and heights should be calculated assuming all windows are visible</param>
  Private Sub TileWindows(ByVal allWindows As Boolean)

    ' tab and border space
    Dim numVisibleResultForms As Integer = 0

    ' use normal screen real estate for the visible forms
    Dim windowWidth As Integer = 0
    Dim resultWindowWidth As Integer = 0
    Dim windowHeight As Integer = 0
    Dim highFrequencyWindowHeight As Integer = 0
    Dim interMeasurmentResultSpacing As Integer = 0
    Dim resultWindowTopSpacing As Integer = 0

    Dim numericFormToShow As Boolean = False
    Dim numericFormHeight As Integer = 0

    Dim menuHeight As Integer = MenuStrip.Bounds.Height
    Dim toolstripHeight As Integer = ToolStrip.Bounds.Height
    Dim statusbarHeight As Integer = StatusStrip.Bounds.Height
    ' The status strip sits at the bottom but is still subtracted from the usable height. For
    ' example, menu 24, tool strip 25 and status 22 give 71, so a client height of 900 with border
    ' height 2 leaves 900 - 71 - 4 = 825.
    Dim headerRegion As Integer = menuHeight + toolstripHeight + statusbarHeight

    Dim borderSpaceWidth As Integer = SystemInformation.Border3DSize.Width
    Dim borderSpaceHeight As Integer = SystemInformation.Border3DSize.Height

    ' Border3DSize counts for one side, so it is doubled for both edges.
    Dim windowXBorderSpacing = 2 * borderSpaceWidth
    Dim windowYBorderSpacing = 2 * borderSpaceHeight

    ' calculate form sizes
    If Not mMeasurementControlForm Is Nothing Then
      mMeasurementControlForm.Left = 0
      mMeasurementControlForm.Top = 0
      ' The control form keeps its current width; only its height is fitted to the client area.
      mMeasurementControlForm.Width = mMeasurementControlForm.Size.Width
      mMeasurementControlForm.Height = Me.ClientSize.Height - (headerRegion + windowYBorderSpacing)
    End If

    ' AutoTest Output
    ' ============= 
    PassThroughModePanel.Left = ClientRectangle.X + borderSpaceWidth
    ' The panel's top skips only the menu and tool strip; the status strip lies below it.
    PassThroughModePanel.Top = ClientRectangle.Y + menuHeight + toolstripHeight + borderSpaceHeight
    PassThroughModePanel.Width = ClientRectangle.Width - windowXBorderSpacing
    PassThroughModePanel.Height = Me.ClientRectangle.Height - (headerRegion + windowYBorderSpacing)

    ' place within region for the Measurement Control form
    If Not mMeasurementControlForm Is Nothing Then
      ' With allWindows the panel is offset even while the control form is still hidden during
      ' Load, before Show has run.
      If allWindows OrElse mMeasurementControlForm.Visible Then
        PassThroughModePanel.Left += mMeasurementControlForm.Size.Width
        PassThroughModePanel.Width -= mMeasurementControlForm.Size.Width
      End If
    End If

    ' AutoTest Output Form
    If Not IsNothing(mAutoTestOutputForm) Then
      ' to resize or move, form must not be maximized
      If mAutoTestOutputForm.WindowState = FormWindowState.Maximized Then
        mAutoTestOutputForm.WindowState = FormWindowState.Normal
      End If

      ' This uses the control form's actual Visible state, unlike the panel above, which also
      ' honours allWindows.
      If Not mMeasurementControlForm Is Nothing AndAlso mMeasurementControlForm.Visible Then
        mAutoTestOutputForm.Left = mMeasurementControlForm.Size.Width
      Else
        mAutoTestOutputForm.Left = 0
      End If

      mAutoTestOutputForm.Top = 0
      ' These copy the panel's size after its offset for the control form, so the panel must be
      ' sized before this block.
      mAutoTestOutputForm.Width = PassThroughModePanel.Width
      mAutoTestOutputForm.Height = PassThroughModePanel.Height
    End If

    ' Result window sizes
    If MeasurementControlWindowToolStripMenuItem.Checked And Not mMeasurementControlForm Is Nothing Then
      ' VB's "/" on integers yields a Double, hence the Floor and CInt. For example, with client
      ' width 1200, border 2 (spacing 4) and control form width 300, this gives each half-row form
      ' (1200 - 4 - 300) / 2 = 448 and a full row 896.
      windowWidth = CInt(Math.Floor((ClientSize.Width - windowXBorderSpacing - mMeasurementControlForm.Width) / 2))

      resultWindowWidth = Convert.ToInt32(Math.Floor(Me.ClientSize.Width - windowXBorderSpacing - mMeasurementControlForm.Width))
      ' The control form's width becomes the left offset shared by every result form; it stays 0
      ' when the control form is unchecked.
      interMeasurmentResultSpacing = mMeasurementControlForm.Width
    Else
      windowWidth = CInt(Math.Floor((ClientSize.Width - windowXBorderSpacing) / 2))
      resultWindowWidth = Convert.ToInt32(Math.Floor(Me.ClientSize.Width - windowXBorderSpacing))
    End If

    ' determine count of visible forms to tile
    If allWindows Then
      ' allWindows sizes as if both rows and the numeric form were shown, whatever the menu checks
      ' say.
      numVisibleResultForms = 2 ' all are visible
      numericFormToShow = True
    Else
      If NumericalMeasurementResultsWindowToolStripMenuItem.Checked Then
        numericFormToShow = True
      End If

      ' numVisibleResultForms counts graph rows, not forms. The THD+N pair shares the bottom row
      ' and the FFT / Frequency Response pair shares the top row, so it ranges from 0 to 2.
      If ThdPlusNvsFrequencyMeasurementResultWindowToolStripMenuItem.Checked OrElse _
         ThdPlusNvsLevelMeasurementResultWindowToolStripMenuItem.Checked Then
        numVisibleResultForms += 1
      End If

      If FftMeasurementResultWindowToolStripMenuItem.Checked OrElse _
         FrequencyResponseMeasurementResultWindowToolStripMenuItem.Checked Then
        numVisibleResultForms += 1
      End If
    End If


    ' Nothing's to show
    If numericFormToShow = False AndAlso numVisibleResultForms = 0 Then
      ' The pass-through panel and the auto test output form have already been placed above. They
      ' are still fitted when no result window is selected; only the result forms are left where
      ' they are.
      Return
    End If

    ' remaining height to divide among the visible result forms
    windowHeight = Me.ClientSize.Height - (headerRegion + windowYBorderSpacing)

    If numericFormToShow Then
      ' use a larger percentage of the screen height for the numeric form 
      ' when measurements such as Delay Response are selected a larger value is 
      ' required so the delay measurements can appear for low bluetooth test cases

      ' calculate the result form height when numeric data is shown on the screen
      ' depending on screen resultion
      If numVisibleResultForms = 2 Then
        ' The threshold is checked against the primary screen's full bounds, not this form's
        ' client height or the screen the form is on. For example, with a window height of 825 and
        ' both rows shown on a screen over 900 high, the numeric form gets Floor(825 * 0.34) = 280
        ' and each graph row gets Floor(545 / 2) = 272.
        If Screen.PrimaryScreen.Bounds.Height > 900 Then
          numericFormHeight = CInt(Math.Floor(windowHeight * 0.34))
        Else
          numericFormHeight = CInt(Math.Floor(windowHeight * 0.38))
        End If
      ElseIf numVisibleResultForms = 1 Then
        ' One graph row shows, so the numeric form and the row each get half. With a window height
        ' of 825 that is 412 for the numeric form, and the row takes 825 - 412 = 413.
        numericFormHeight = CInt(Math.Floor(windowHeight / 2))
      Else
        ' The numeric form alone takes the whole height, and resultWindowTopSpacing stays 0.
        numericFormHeight = windowHeight
      End If
    End If

    If numVisibleResultForms > 0 Then
      ' remaining height to divide among the visible result forms
      highFrequencyWindowHeight = windowHeight - numericFormHeight

      ' divide remaining height between the visible result forms
      If numVisibleResultForms = 2 Then
        ' For example, 545 remaining pixels split into two rows of 272 each. The odd pixel is
        ' dropped.
        resultWindowTopSpacing = CInt(Math.Floor(highFrequencyWindowHeight / 2))
      Else
        resultWindowTopSpacing = highFrequencyWindowHeight
      End If
    End If

    ' This skips all placement when the widths come out zero or negative. That happens when the
    ' client area is narrower than the control form plus borders, or the window is minimized.
    If windowWidth > 0 AndAlso resultWindowWidth > 0 Then
      If resultWindowTopSpacing > 0 OrElse numericFormHeight > 0 Then
        ' done calculating window widths and heights, 
        ' now calculate UI component (location, width, height,etc.) parameters

        ' optimization so the graphs do not attempt to render their data licenses multiple times

        If Not (mFrequencyResponseMeasurementResultForm Is Nothing) Then mFrequencyResponseMeasurementResultForm.SuspendLayout()
        If Not (mFFTMeasurementResultForm Is Nothing) Then mFFTMeasurementResultForm.SuspendLayout()
        If Not (mThdPlusNvsLevelMeasurementResultForm Is Nothing) Then mThdPlusNvsLevelMeasurementResultForm.SuspendLayout()
        If Not (mThdPlusNvsFrequencyMeasurementResultForm Is Nothing) Then mThdPlusNvsFrequencyMeasurementResultForm.SuspendLayout()
        If Not (mNumericMeasurementResultsForm Is Nothing) Then mNumericMeasurementResultsForm.SuspendLayout()

        ' Frequency Response
        ' ==================
        If FrequencyResponseMeasurementResultWindowToolStripMenuItem.Checked OrElse allWindows Then
          If Not (mFrequencyResponseMeasurementResultForm Is Nothing) Then
            ' to resize or move, forms must not be maximized
            If mFrequencyResponseMeasurementResultForm.WindowState = FormWindowState.Maximized Then
              mFrequencyResponseMeasurementResultForm.WindowState = FormWindowState.Normal
            End If

            mFrequencyResponseMeasurementResultForm.Left = interMeasurmentResultSpacing
            mFrequencyResponseMeasurementResultForm.Top = 0

            If mFFTMeasurementResultForm.Visible OrElse allWindows Then
              mFrequencyResponseMeasurementResultForm.Width = windowWidth
            Else
              mFrequencyResponseMeasurementResultForm.Width = resultWindowWidth
            End If

            mFrequencyResponseMeasurementResultForm.Height = resultWindowTopSpacing
          End If
        End If

        ' FFT
        ' ===
        If FftMeasurementResultWindowToolStripMenuItem.Checked OrElse allWindows Then
          If Not (mFFTMeasurementResultForm Is Nothing) Then
            ' to resize or move, forms must not be maximized
            If mFFTMeasurementResultForm.WindowState = FormWindowState.Maximized Then
              mFFTMeasurementResultForm.WindowState = FormWindowState.Normal
            End If

            mFFTMeasurementResultForm.Left = interMeasurmentResultSpacing
            ' The FFT form sits to the right of the Frequency Response form and uses the width
            ' that block has just set. The Frequency Response block must therefore run first, or
            ' the FFT form lands at a stale offset.
            If mFrequencyResponseMeasurementResultForm.Visible OrElse allWindows Then
              mFFTMeasurementResultForm.Left += mFrequencyResponseMeasurementResultForm.Width
            End If

            mFFTMeasurementResultForm.Top = 0

            If mFrequencyResponseMeasurementResultForm.Visible OrElse allWindows Then
              mFFTMeasurementResultForm.Width = windowWidth
            Else
              mFFTMeasurementResultForm.Width = resultWindowWidth
            End If

            mFFTMeasurementResultForm.Height = resultWindowTopSpacing
          End If
        End If

        ' THD plus N vs Level
        ' ===================
        If ThdPlusNvsLevelMeasurementResultWindowToolStripMenuItem.Checked OrElse allWindows Then
          If Not (mThdPlusNvsLevelMeasurementResultForm Is Nothing) Then
            ' to resize or move, forms must not be maximized
            If mThdPlusNvsLevelMeasurementResultForm.WindowState = FormWindowState.Maximized Then
              mThdPlusNvsLevelMeasurementResultForm.WindowState = FormWindowState.Normal
            End If

            mThdPlusNvsLevelMeasurementResultForm.Left = interMeasurmentResultSpacing
            mThdPlusNvsLevelMeasurementResultForm.Top = 0
            ' The second row drops by one row height only when a top-row form is visible.
            ' Otherwise it moves up to the top.
            If mFFTMeasurementResultForm.Visible OrElse mFrequencyResponseMeasurementResultForm.Visible OrElse allWindows Then
              mThdPlusNvsLevelMeasurementResultForm.Top += resultWindowTopSpacing
            End If

            If mThdPlusNvsFrequencyMeasurementResultForm.Visible OrElse allWindows Then
              mThdPlusNvsLevelMeasurementResultForm.Width = windowWidth
            Else
              mThdPlusNvsLevelMeasurementResultForm.Width = resultWindowWidth
            End If

            mThdPlusNvsLevelMeasurementResultForm.Height = resultWindowTopSpacing
          End If
        End If

        ' THD with N vs Freq
        ' ==================
        If ThdPlusNvsFrequencyMeasurementResultWindowToolStripMenuItem.Checked OrElse allWindows Then
          If Not (mThdPlusNvsFrequencyMeasurementResultForm Is Nothing) Then
            ' to resize or move, forms must not be maximized
            If mThdPlusNvsFrequencyMeasurementResultForm.WindowState = FormWindowState.Maximized Then
              mThdPlusNvsFrequencyMeasurementResultForm.WindowState = FormWindowState.Normal
            End If

            mThdPlusNvsFrequencyMeasurementResultForm.Left = interMeasurmentResultSpacing
            ' This follows the same order rule as the top row. It uses the THD+N vs Level width
            ' set just above, so that block must stay ahead of this one.
            If mThdPlusNvsLevelMeasurementResultForm.Visible OrElse allWindows Then
              mThdPlusNvsFrequencyMeasurementResultForm.Left += mThdPlusNvsLevelMeasurementResultForm.Width
            End If

            mThdPlusNvsFrequencyMeasurementResultForm.Top = 0
            If mFFTMeasurementResultForm.Visible OrElse _
               mFrequencyResponseMeasurementResultForm.Visible OrElse _
               allWindows Then
              mThdPlusNvsFrequencyMeasurementResultForm.Top += resultWindowTopSpacing
            End If

            If mThdPlusNvsLevelMeasurementResultForm.Visible OrElse allWindows Then
              mThdPlusNvsFrequencyMeasurementResultForm.Width = windowWidth
            Else
              mThdPlusNvsFrequencyMeasurementResultForm.Width = resultWindowWidth
            End If

            mThdPlusNvsFrequencyMeasurementResultForm.Height = resultWindowTopSpacing
          End If
        End If

        ' Numerical
        ' =======================================================
        If NumericalMeasurementResultsWindowToolStripMenuItem.Checked OrElse allWindows Then
          If Not (mNumericMeasurementResultsForm Is Nothing) Then
            ' to resize or move, forms must not be maximized
            If mNumericMeasurementResultsForm.WindowState = FormWindowState.Maximized Then
              mNumericMeasurementResultsForm.WindowState = FormWindowState.Normal
            End If

            mNumericMeasurementResultsForm.Left = interMeasurmentResultSpacing

            mNumericMeasurementResultsForm.Top = 0
            If mFFTMeasurementResultForm.Visible OrElse _
               mFrequencyResponseMeasurementResultForm.Visible OrElse _
               allWindows Then
              ' The numeric form goes below each row that has a visible form. Its top can be 0,
              ' one row height or two row heights.
              mNumericMeasurementResultsForm.Top += resultWindowTopSpacing
            End If
            If mThdPlusNvsFrequencyMeasurementResultForm.Visible OrElse _
               mThdPlusNvsLevelMeasurementResultForm.Visible OrElse _
               allWindows Then
              mNumericMeasurementResultsForm.Top += resultWindowTopSpacing
            End If

            ' The numeric form always spans the full result width and is never halved like the
            ' graph forms.
            mNumericMeasurementResultsForm.Width = resultWindowWidth
            mNumericMeasurementResultsForm.Height = numericFormHeight
          End If
        End If

        ' resume layouts
        If Not (mFrequencyResponseMeasurementResultForm Is Nothing) Then mFrequencyResponseMeasurementResultForm.ResumeLayout()
        If Not (mFFTMeasurementResultForm Is Nothing) Then mFFTMeasurementResultForm.ResumeLayout()
        If Not (mThdPlusNvsLevelMeasurementResultForm Is Nothing) Then mThdPlusNvsLevelMeasurementResultForm.ResumeLayout()
        If Not (mThdPlusNvsFrequencyMeasurementResultForm Is Nothing) Then mThdPlusNvsFrequencyMeasurementResultForm.ResumeLayout()
        If Not (mNumericMeasurementResultsForm Is Nothing) Then mNumericMeasurementResultsForm.ResumeLayout()
      End If
    End If

  End Sub


  ''' <summary>
  ''' Handles the closed event form the child windows
  ''' </summary>
  ''' <param name="sender">Object, source of the event</param>
  ''' <param name="e">FormClosingEventArgs, event data</param>
  Private Sub HandleChildWindowClosure(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
    ' if the source is a child window, we don't need to tile.  only tile for the parent forms.  
    If e.CloseReason = CloseReason.UserClosing Then
      ' This compares the exact runtime type. Closing the measurement control form re-tiles but
      ' leaves the stored visibility states unchanged.
      If Not (sender.GetType() Is GetType(MeasurementControlForm)) Then
        ' if user minimizes window, the visibility state remains true
        ' so checking visibility state in TileWindows will not work when user minimizes a result window.
        ' store window visibility states here so that the tileWindows routine can
        ' take them into account as a workaround.

        mFftFormVisibleState = mFFTMeasurementResultForm.Visible
        ' FormClosing fires before the form closes, so the closing form's own Visible still reads
        ' True when it is recorded here.
        mFreqRespFormVisibleState = mFrequencyResponseMeasurementResultForm.Visible
        mTHDNvsFreqFormVisibleState = mThdPlusNvsFrequencyMeasurementResultForm.Visible
        mTHDNvsLevelFormVisibleState = mThdPlusNvsLevelMeasurementResultForm.Visible
        mNumericFormVisibleState = mNumericMeasurementResultsForm.Visible
        mAudioFormVisibleState = mAudioLevelsForm.Visible
      End If

      ' adjust output window
      TileWindows(False)
    End If

  End Sub

  ''' <summary>
  ''' Handles the Tile Windows ToolStripMenu Item Click state.
  ''' </summary>
  ''' <param name="sender">Object, this object's reference.</param>
  ''' <param name="e">EventArgs, event arguments.</param>
  Private Sub TileWindowsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TileWindowsToolStripMenuItem.Click
    TileWindows(False)
  End Sub


  ''' <summary>
  ''' Handles the Thd Plus N vs Frequency Measurement Result File Save Requested event.
  ''' </summary>
  ''' <param name="sender">Object, the event source object reference.</param>
  ''' <param name="e">FileAccessRequestedEventArgs, event arguments.</param>
  Private Sub ThdPlusNvsFrequencyMeasurementResultDataFileSaveRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs)
    OnExportResultsRequested(e, ExportOptions.ThdPlusNvsFrequencyGraphData)
  End Sub

  ''' <summary>
  ''' Handles the Thd Plus N vs Frequency Result Window ToolStripMenu Item Click state.
  ''' </summary>
  ''' <param name="sender">Object, this object's reference.</param>
  ''' <param name="e">EventArgs, event arguments.</param>
  Private Sub ThdPlusNvsFrequencyMeasurementResultWindowToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ThdPlusNvsFrequencyMeasurementResultWindowToolStripMenuItem.Click
    ' menuitem has been clicked, handle state change
    If ThdPlusNvsFrequencyMeasurementResultWindowToolStripMenuItem.Checked Then
      mThdPlusNvsFrequencyMeasurementResultForm.Visible = True   ' show the form
    Else
      mThdPlusNvsFrequencyMeasurementResultForm.Visible = False  ' hide the form
    End If

    ' remember visibility state
    mTHDNvsFreqFormVisibleState = mThdPlusNvsFrequencyMeasurementResultForm.Visible

    ' adjust output window
    TileWindows(False)

  End Sub

  ''' <summary>
  ''' Handles the Thd Plus N vs Level Measurement Result File Save Requested event.
  ''' </summary>
  ''' <param name="sender">Object, the event source object reference.</param>
  ''' <param name="e">FileAccessRequestedEventArgs, event arguments.</param>
  Private Sub ThdPlusNvsLevelMeasurementResultDataFileSaveRequestedEventHandlingMethod(ByVal sender As Object, ByVal e As FileAccessRequestedEventArgs)
    OnExportResultsRequested(e, ExportOptions.ThdPlusNvsLevelGraphData)
  End Sub

  ''' <summary>
  ''' Handles the Thd Plus N vs Level Result Window ToolStripMenu Item Click state.
  ''' </summary>
  ''' <param name="sender">Object, this object's reference.</param>
  ''' <param name="e">EventArgs, event arguments.</param>
  Private Sub ThdPlusNvsLevelMeasurementResultWindowToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ThdPlusNvsLevelMeasurementResultWindowToolStripMenuItem.Click
    ' menuitem has been clicked, handle state change
    If ThdPlusNvsLevelMeasurementResultWindowToolStripMenuItem.Checked Then
      mThdPlusNvsLevelMeasurementResultForm.Visible = True   ' show the form
    Else
      mThdPlusNvsLevelMeasurementResultForm.Visible = False  ' hide the form
    End If

    ' remember visibility state
    mTHDNvsLevelFormVisibleState = mThdPlusNvsLevelMeasurementResultForm.Visible

    ' adjust output window
    TileWindows(False)

  End Sub

  ''' <summary>
  ''' Handles the measurement result form Visible Changed notification.
  ''' </summary>
  ''' <param name="sender">Object, the object that triggered the event.</param>
  ''' <param name="e">EventArgs, the event arguments to the event handler.</param>
  Private Sub WindowVisibleChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)

    ' update menu item state for Frequency Response Measurement Result Window
    If mFrequencyResponseMeasurementResultForm.Visible Then
      ' Every menu check is rebuilt from every form, whatever the sender. All seven forms must
      ' exist before any of them raises VisibleChanged.
      FrequencyResponseMeasurementResultWindowToolStripMenuItem.Checked = True
    Else
      FrequencyResponseMeasurementResultWindowToolStripMenuItem.Checked = False
    End If

    ' update menu item state for FFT Measurement Result Window
    If mFFTMeasurementResultForm.Visible Then
      FftMeasurementResultWindowToolStripMenuItem.Checked = True
    Else
      FftMeasurementResultWindowToolStripMenuItem.Checked = False
    End If

    ' update menu item state for Thd+N vs Level Measurement Result Window
    If mThdPlusNvsLevelMeasurementResultForm.Visible Then
      ThdPlusNvsLevelMeasurementResultWindowToolStripMenuItem.Checked = True
    Else
      ThdPlusNvsLevelMeasurementResultWindowToolStripMenuItem.Checked = False
    End If

    ' update menu item state for Thd+N vs Frequency Measurement Result Window
    If mThdPlusNvsFrequencyMeasurementResultForm.Visible Then
      ThdPlusNvsFrequencyMeasurementResultWindowToolStripMenuItem.Checked = True
    Else
      ThdPlusNvsFrequencyMeasurementResultWindowToolStripMenuItem.Checked = False
    End If

    ' update menu item state for Numeric Measurement Result Window
    If mNumericMeasurementResultsForm.Visible Then
      NumericalMeasurementResultsWindowToolStripMenuItem.Checked = True
    Else
      NumericalMeasurementResultsWindowToolStripMenuItem.Checked = False
    End If

    ' update menu item state for Measurement Control Window
    If mMeasurementControlForm.Visible Then
      MeasurementControlWindowToolStripMenuItem.Checked = True
    Else
      MeasurementControlWindowToolStripMenuItem.Checked = False
    End If

    ' update menu item state for Audio Levels Window
    If mAudioLevelsForm.Visible Then
      AudioLevelsWindowToolStripMenuItem.Checked = True
    Else
      AudioLevelsWindowToolStripMenuItem.Checked = False
    End If

  End Sub

#Region "Wait Form"
  Private Sub DisplayWaitForm()
    ' used to change the wait title quickly once the thread is complete
    ' declare wait form and options
    Dim waitFormInst As WaitForm = New WaitForm()
    Dim shownTimer As Stopwatch
    Dim closeform As Boolean = False
    Dim counter As Integer
    waitFormInst.UseWaitCursor = True
    'this form has exclusive focus
    waitFormInst.Focus()

    waitFormInst.MessageText.Text = mWaitTxt

    waitFormInst.Show()

    ' Timing starts after the form is shown, so the 2-second minimum counts from first display.
    shownTimer = Stopwatch.StartNew()
    Do

      'to keep the form from hanging
      waitFormInst.MessageText.Text &= " ."
      waitFormInst.MessageText.Refresh()
      ' DoEvents lets queued messages run inside this loop. Other event handlers, including one
      ' that sets mWaitOver, can execute before this method returns.
      System.Windows.Forms.Application.DoEvents()
      counter = counter + 1
      ' After 10 ticks of 200 ms, about 2 seconds, the dots are cleared and the base text
      ' restored.
      If counter = 10 Then
        counter = 0
        waitFormInst.MessageText.Text = mWaitTxt
      End If
      ' increase each thread cycle by 200 milliseconds
      '------------------------------------------------
      Threading.Thread.Sleep(200)
      ' The form stays up at least 2 seconds, even if mWaitOver is already True on entry. The loop
      ' ends only after mWaitOver is set elsewhere, because nothing in this method sets it.
      If mWaitOver = True And shownTimer.Elapsed.Seconds >= 2 Then
        closeform = True
      End If

    Loop Until (closeform = True)

    waitFormInst.UseWaitCursor = False
    waitFormInst.Hide()
    waitFormInst.Dispose()
  End Sub
#End Region

#Region "Log Control"

  ''' <summary>
  ''' A new LogControlForm, with this handler attached, is created on every menu click.
  ''' </summary>
  Private Sub LogControlHandlingMethod(ByVal sender As Object, ByVal e As LogControlArgs)
    ' user has just requested to update logging properties, execute request asynchronously
    OnLogControlRequested(e)
  End Sub

  ''' <summary>
  ''' Handles the LogControlToolStripMenuItem_Click event.
  ''' </summary>
  ''' <param name="sender">Object, this object's refernce</param>
  ''' <param name="e">EventArgs, event arguments</param>
  Private Sub LogControlToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LogControlToolStripMenuItem.Click

    ' create initial args for the LogControlForm
    ' since the Control Form needs a reference, 
    ' create the LogControlArgs instance here and use it to 
    ' create the control form
    Dim logControlArgs As New LogControlArgs()

    ' initially use the 'ReadStateAndFilter' command to get the current
    ' state from the logging control process
    logControlArgs.Cmd = LogControlArgs.LogControlCmd.ReadStateAndFilter
    ' The read request is issued before the form is built. The form is then created from whatever
    ' that request left in the same args instance.
    OnLogControlRequested(logControlArgs)

    ' now create the LogControlForm
    If mDebugLogControl IsNot Nothing Then
      RemoveHandler mDebugLogControl.LoggingControlRequested, AddressOf LogControlHandlingMethod
      mDebugLogControl.Dispose()
    End If
    mDebugLogControl = New LogControlForm(logControlArgs)


    ' host an instance of the debug control form
    AddHandler mDebugLogControl.LoggingControlRequested, AddressOf LogControlHandlingMethod

    ' display form
    mDebugLogControl.ShowDialog()

  End Sub

#End Region

#Region "Help Menu"
  ''' <summary>
  ''' Handles the Manual MenuItem Click event.
  ''' </summary>
  ''' <param name="sender">Object, this object's reference.</param>
  ''' <param name="e">EventArgs, event arguments.</param>
  Private Sub MT8855AManualMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MT8855AManualMenuItem.Click
    Dim fullPath As String = Path.Combine(My.Application.Info.DirectoryPath, mMT8855AManualFileName)

    ' If the manual is missing, a message is shown and nothing is started.
    If Not File.Exists(fullPath) Then
      ' Display error if manual not found.
      DisplayMessage("MT8855A Manual", "Unable to display the MT8855A Manual, file not found.", MessageBoxButtons.OK)
    Else
      ' The file opens in the application the shell associates with its type.
      Diagnostics.Process.Start(fullPath)
    End If
  End Sub

#End Region

#Region "Handle Trigger From Other User Interface Controls (Not connected to Menu's"

  ''' <summary>
  ''' Handles the RescanInstruments Requested event.
  ''' </summary>
  ''' <param name="sender">Object, the event source object reference</param>
  ''' <param name="e">EventArgs, event arguments.</param>
  Private Sub ReScanUSBToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LookForTestSetsToolStripMenuItem.Click
    RaiseEvent RescanInstrumentsRequested(sender, e)
  End Sub

#End Region

#Region "File Menu"

  ''' <summary>
  ''' Handles the Manual Test ToolStripMenu Item Click state.
  ''' </summary>
  ''' <param name="sender">Object, this object's reference.</param>
  ''' <param name="e">EventArgs, event arguments.</param>
  Private Sub OpenManualTestToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FileOpenManualTestToolStripMenuItem.Click, OpenManualTestToolStripMenuItem.Click

    ' because the form instance is local to this routine, we won't want to assign it to
    ' a member variable within the class after we are done.  that way the garbage collector
    ' will be free to reclaim the resources used by this instance.

    ' determine the dialog parameters
    Dim fileDialogInst As OpenFileDialog = New OpenFileDialog()
    ' These are joined by plain concatenation, so mDefaultSettingsFolder must begin with a path
    ' separator to form a subfolder of the startup path.
    fileDialogInst.InitialDirectory = Application.StartupPath & mDefaultSettingsFolder
    fileDialogInst.Filter = mSettingsFileFilter
    fileDialogInst.FilterIndex = 1

    If fileDialogInst.ShowDialog() = DialogResult.OK Then
      ' user pressed 'OK' on dialog, get file path and load settings 
      ' into application

      ' user selected file
      Dim fileAccessArgs As FileAccessRequestedEventArgs = New FileAccessRequestedEventArgs(fileDialogInst.FileName)

      ' request load operation
      OnFileLoadRequested(fileAccessArgs)
      ' The measurement mode changes only when the load handler has not marked the request as
      ' failed. A failed load leaves the current mode as it is.
      If (Not fileAccessArgs.FileRequestFailed) Then
        ' load operation succeeded, change the measurement mode
        OnMeasurementModeChangeRequested(New MeasurementModeChangeRequestedEventArgs(MeasurementMode.Continuous))
      End If

      fileAccessArgs = Nothing

    End If

    ' cleanup local form instances
    fileDialogInst = Nothing

  End Sub

  ''' <summary>
  ''' Handles the AutTest ToolStripMenu Item Click state.
  ''' </summary>
  ''' <param name="sender">Object, this object's reference.</param>
  ''' <param name="e">EventArgs, event arguments.</param>
  Private Sub OpenAutoTestToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FileOpenAutoTestToolStripMenuItem.Click, OpenAutoTestToolStripMenuItem.Click
    ' because the form instance is local to this routine, we won't want to assign it to
    ' a member variable within the class after we are done.  that way the garbage collector
    ' will be free to reclaim the resources used by this instance.

    ' determine the dialog parameters
    Dim fileDialogInst As OpenFileDialog = New OpenFileDialog()
    ' This is also concatenated, so mDefaultTestPlansFolder must begin with a path separator.
    fileDialogInst.InitialDirectory = Application.StartupPath & mDefaultTestPlansFolder
    fileDialogInst.Filter = mTestPlanFileFilter
    fileDialogInst.FilterIndex = 1

    If fileDialogInst.ShowDialog() = DialogResult.OK Then
      ' user pressed 'OK' on dialog, get file path and load test plan 
      ' into application

      ' user selected file
      Dim fileAccessArgs As FileAccessRequestedEventArgs = New FileAccessRequestedEventArgs(fileDialogInst.FileName)

      ' request load operation
      OnFileLoadRequested(fileAccessArgs)
      ' A loaded test plan switches to Script mode, while a manual settings file switches to
      ' Continuous.
      If (Not fileAccessArgs.FileRequestFailed) Then
        ' load operation succeeded, change the measurement mode
        OnMeasurementModeChangeRequested(New MeasurementModeChangeRequestedEventArgs(MeasurementMode.Script))
      End If

      fileAccessArgs = Nothing

    End If

    ' cleanup local form instances
    fileDialogInst = Nothing

  End Sub


  ''' <summary>
  ''' Handles the ToolStripSplitButton Click state for loading and displaying a test script.
  ''' </summary>
  ''' <param name="sender">Object, this object's reference.</param>
  ''' <param name="e">EventArgs, event arguments.</param>
  Private Sub OpenFileToolStripSplitButton_Click(ByVal sender As Object, ByVal e As EventArgs)
    ' Any mode other than Continuous opens the test plan dialog.
    If mMeasurementMode = MeasurementMode.Continuous Then
      OpenManualTestToolStripMenuItem_Click(sender, e)
    Else
      OpenAutoTestToolStripMenuItem_Click(sender, e)
    End If
  End Sub

#End Region

#Region "Tools Menu"

  ''' <summary>
  ''' Handles Pesq Calibration Toolstrip Button and Menu Click state.
  ''' </summary>
  ''' <param name="sender">Object, this object's reference.</param>
  ''' <param name="e">EventArgs, event arguments.</param>
  Private Sub PesqCalibrationMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PesqCalibrationToolStripButton.Click, PesqCalToolStripMenuItem.Click
    RunPesqCalibration()
  End Sub

  Private Sub PesqCalibrationRunRequestedHandler(ByVal sender As Object, ByVal e As EventArgs)
    RunPesqCalibration()
  End Sub

  Private Sub RunPesqCalibration()

    ' The dialog is built from the input source or the output mode, depending on which side of the
    ' device is being measured.
    If mBluetoothProfileConfiguration.dutMeasurementTarget = DutMeasurementTarget.Input Then
      mPesqCalForm = New PesqCalibrationForm(mTestSetConfiguration.inputSource, mBluetoothConnectionState)
    Else
      mPesqCalForm = New PesqCalibrationForm(mTestSetConfiguration.outputMode, mBluetoothConnectionState)
    End If

    AddHandler mPesqCalForm.StartAutomaticPesqCalibration, AddressOf StartAutomaticPesqCalibrationEventHandlingMethod
    AddHandler mPesqCalForm.StartManualPesqCalibration, AddressOf StartManualPesqCalibrationEventHandlingMethod
    ' AddressOf picks the overload whose signature matches the event's delegate. The save event
    ' therefore binds to the (filename, status) overload, not the (status) one, despite the shared
    ' name.
    AddHandler mPesqCalForm.SaveAutomaticPesqCalibration, AddressOf StartAutomaticPesqCalibrationEventHandlingMethod
    AddHandler mPesqCalForm.SaveManualPesqCalibration, AddressOf StartManualPesqCalibrationEventHandlingMethod

    ' show calibration dialog
    mPesqCalForm.ShowDialog()

    ' done executing
    RemoveHandler mPesqCalForm.StartAutomaticPesqCalibration, AddressOf StartAutomaticPesqCalibrationEventHandlingMethod
    RemoveHandler mPesqCalForm.StartManualPesqCalibration, AddressOf StartManualPesqCalibrationEventHandlingMethod
    RemoveHandler mPesqCalForm.SaveAutomaticPesqCalibration, AddressOf StartAutomaticPesqCalibrationEventHandlingMethod
    RemoveHandler mPesqCalForm.SaveManualPesqCalibration, AddressOf StartManualPesqCalibrationEventHandlingMethod

    mPesqCalForm = Nothing

  End Sub

  ''' <summary>
  ''' Status is passed ByRef so the result of the request reaches the calibration form that raised
  ''' the event.
  ''' </summary>
  Private Sub StartAutomaticPesqCalibrationEventHandlingMethod(ByRef status As StatusCode)
    OnAutomaticPesqCalibrationStartRequested(status)
  End Sub

  ''' <summary>
  ''' The calibration voltage goes through unchanged, and the result returns through the ByRef
  ''' status.
  ''' </summary>
  Private Sub StartManualPesqCalibrationEventHandlingMethod(ByVal calVoltage As Single, ByRef status As StatusCode)
    OnManualPesqCalibrationStartRequested(calVoltage, status)
  End Sub

  Private Sub StartAutomaticPesqCalibrationEventHandlingMethod(ByVal filename As String, ByRef status As StatusCode)
    OnAutomaticPesqCalibrationSaveRequested(filename, status)
  End Sub

#End Region

#End Region


End Class
